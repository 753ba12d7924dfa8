// Stand-in for GemBox.Pdf (not served here): a signing identity read from a PKCS#12 file, and
// the signer that signs with its private key (BouncyCastle, as brought by iTextSharp.LGPLv2.Core).
using System;
using System.IO;
using System.Linq;
using iTextSharp.text.pdf.security;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Parameters;
using Org.BouncyCastle.Pkcs;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.X509;

namespace GemBox.Pdf.Security
{
    public class PdfDigitalId
    {
        /// <summary>Reads the first key entry of the PKCS#12 (.pfx/.p12) file and its certificate chain.</summary>
        public PdfDigitalId(string path, string password)
        {
            Pkcs12Store store;
            using (var stream = File.OpenRead(path))
            {
                store = new Pkcs12StoreBuilder().Build();
                store.Load(stream, (password ?? "").ToCharArray());
            }
            var alias = store.Aliases.Cast<string>().FirstOrDefault(store.IsKeyEntry)
                ?? throw new InvalidOperationException("The certificate file holds no private key.");
            PrivateKey = store.GetKey(alias).Key;
            Chain = store.GetCertificateChain(alias).Select(c => c.Certificate).ToArray();
        }

        internal AsymmetricKeyParameter PrivateKey { get; }
        internal X509Certificate[] Chain { get; }
        internal X509Certificate Certificate => Chain[0];
    }

    public class PdfSigner : IExternalSignature
    {
        public PdfSigner(PdfDigitalId digitalId) { DigitalId = digitalId ?? throw new ArgumentNullException(nameof(digitalId)); }

        internal PdfDigitalId DigitalId { get; }

        string IExternalSignature.GetHashAlgorithm() => "SHA-256";

        string IExternalSignature.GetEncryptionAlgorithm() => DigitalId.PrivateKey is ECPrivateKeyParameters ? "ECDSA" : "RSA";

        byte[] IExternalSignature.Sign(byte[] message)
        {
            var signer = SignerUtilities.GetSigner("SHA-256with" + ((IExternalSignature)this).GetEncryptionAlgorithm());
            signer.Init(true, DigitalId.PrivateKey);
            signer.BlockUpdate(message, 0, message.Length);
            return signer.GenerateSignature();
        }
    }
}
