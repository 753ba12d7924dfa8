/*
 * Typed settings model for one company: an enabled flag, document settings keyed by string, a file
 * repository that is either AWS S3 or on-premises, and a database provider with its connection
 * string. Each Document nests folder handling, metadata parsing rules, validation and fee flags,
 * repository path pieces taken from metadata, and attachment storage. The classes hold only
 * auto-properties with no checks or defaults, so any setting missing from the loaded data stays
 * null, false or zero.
 */
using System.Collections.Generic;

namespace AlbeNia.LibreriaC.MSAWS.Modelos
{
    /// <summary>
    /// Instances are the values of Configuracion.Companies; nothing here checks that Documents,
    /// Repository or Database are set.
    /// </summary>
    public class Companies
    {
        public bool Enabled { get; set; }
        public Dictionary<string, Document> Documents { get; set; }
        public Repository Repository { get; set; }
        public Database Database { get; set; }
    }

    /// <summary>
    /// Holds only the document map, with no repository or database settings.
    /// </summary>
    public class DocumentsData
    {
        public Dictionary<string, Document> Documents { get; set; }        
    }

    /// <summary>
    /// Settings for one document kind; its DocumentsClassifier is the Documentsclassifier1 type,
    /// which carries only Enabled.
    /// </summary>
    public class Document
    {
        public Documentsclassifier1 DocumentsClassifier { get; set; }
        public int MaxFilesNumberToProcess { get; set; }
        public string FilesExtension { get; set; }
        public string DocumentType { get; set; }
        public Directories Directories { get; set; }
        public Metadata Metadata { get; set; }
        public Validateprocessing ValidateProcessing { get; set; }
        public Repositoryfilespathfrommetadata[] repositoryFilesPathFromMetadata { get; set; }
        public Feepayment FeePayment { get; set; }
        public Attachmentconfiguration AttachmentConfiguration { get; set; }
    }

    public class Attachmentconfiguration
    {
        public bool Enabled { get; set; }
        public string TableName { get; set; }
    }

    /// <summary>
    /// Wraps the fuller Documentsclassifier, which adds company name, watched folder and a metadata
    /// number to Enabled.
    /// </summary>
    public class Documentoclasificado
    {
        public Documentsclassifier DocumentsClassifier { get; set; }
    }

    public class Documentsclassifier
    {
        public string CompanyName { get; set; }
        public string WatchedFolder { get; set; }
        public int DocumentTypeMetadataNumber { get; set; }
        public bool Enabled { get; set; }
    }

    /// <summary>
    /// Has the same properties as Document except AttachmentConfiguration.
    /// </summary>
    public class Facturadeventa
    {
        public Documentsclassifier1 DocumentsClassifier { get; set; }
        public int MaxFilesNumberToProcess { get; set; }
        public string FilesExtension { get; set; }
        public string DocumentType { get; set; }
        public Directories Directories { get; set; }
        public Metadata Metadata { get; set; }
        public Validateprocessing ValidateProcessing { get; set; }
        public Repositoryfilespathfrommetadata[] repositoryFilesPathFromMetadata { get; set; }
        public Feepayment FeePayment { get; set; }
    }

    public class Documentsclassifier1
    {
        public bool Enabled { get; set; }
    }

    /// <summary>
    /// Folder paths are plain strings; nothing here checks that they exist.
    /// </summary>
    public class Directories
    {
        public string WatchedFolder { get; set; }
        public bool IncludedSubdirectories { get; set; }
        public string ProcessedFilesFolder { get; set; }
        public string NotProcessedFilesFolder { get; set; }
        public bool EnabledDeletingProcessedFiles { get; set; }
        public bool NotEnabledReindexFiles { get; set; }
    }

    /// <summary>
    /// Groups the metadata rules; the rule objects that have an Enabled flag each carry their own.
    /// </summary>
    public class Metadata
    {
        public string MetadataPdfSection { get; set; }
        public string[] DatabaseFields { get; set; }
        public Tablename TableName { get; set; }
        public Documentidentifier DocumentIdentifier { get; set; }
        public Cleaningmetadatas CleaningMetadatas { get; set; }
        public Prefix Prefix { get; set; }
        public Decimalvalues DecimalValues { get; set; }
        public Blockingdefaulteruser BlockingDefaulterUser { get; set; }
        public Processxmlattached ProcessXmlAttached { get; set; }
    }

    public class Tablename
    {
        public bool IsInMetadata { get; set; }
        public string MetadataTableNameField { get; set; }
        public string MetadataTableName { get; set; }
    }

    public class Documentidentifier
    {
        public string Separator { get; set; }
        public string[] MetadataFields { get; set; }
        public bool TakeFileName { get; set; }
    }

    public class Cleaningmetadatas
    {
        public bool Enabled { get; set; }
        /// <summary>
        /// Each item pairs one metadata field with its own list of characters.
        /// </summary>
        public ItemCleaning[] Items { get; set; }
    }

    public class ItemCleaning
    {
        public string MetadataField { get; set; }
        public string[] CharactersToClean { get; set; }
    }

    public class Prefix
    {
        public bool Enabled { get; set; }
        public int DocumentPrefixMetadataIndex { get; set; }
        public bool IsPrefixByFixedLength { get; set; }
        public int PrefixLength { get; set; }
        public string PrefixSeparator { get; set; }
        public string PrefixDatabaseField { get; set; }
    }

    public class Decimalvalues
    {

        public bool Enabled { get; set; }
        public ItemDecimal[] Items { get; set; }
    }

    /// <summary>
    /// One item per metadata field, each with its own separator and target database field.
    /// </summary>
    public class ItemDecimal
    {
        public string MetadataField { get; set; }
        public string DecimalSeparator { get; set; }
        public string DecimalDatabaseField { get; set; }
    }

    /// <summary>
    /// Both nested settings have a DefaulterUsernameMetadataIndex; they are separate values and can
    /// differ.
    /// </summary>
    public class Blockingdefaulteruser
    {
        public bool Enabled { get; set; }
        public Beforenumrotsesamo BeforeAlbeNiaSesamo { get; set; }
        public Defaulteruser DefaulterUser { get; set; }
    }

    public class Beforenumrotsesamo
    {
        public bool Enabled { get; set; }
        public string UrlSite { get; set; }
        public int DefaulterUsernameMetadataIndex { get; set; }
    }

    public class Defaulteruser
    {
        public int DefaulterUsernameMetadataIndex { get; set; }
        public int DefaulterStateMetadataIndex { get; set; }
        public string DefaulterStateToBlock { get; set; }
        public string AlbeNiaSesamoURL { get; set; }
        public string AlbeNiaSesamoApplicationIdentifier { get; set; }
    }

    public class Processxmlattached
    {
        public bool Enabled { get; set; }
        public int XmlNameMetadataIndex { get; set; }
    }

    public class Validateprocessing
    {
        public bool Enabled { get; set; }
    }

    public class Feepayment
    {
        public bool Enabled { get; set; }
    }

    /// <summary>
    /// Start index and length are plain ints with no range checks.
    /// </summary>
    public class Repositoryfilespathfrommetadata
    {
        public string FolderName { get; set; }
        public int MetadataIndex { get; set; }
        public int MetadataValueStartIndex { get; set; }
        public int MetadataValueLength { get; set; }
    }

    public class Repository
    {
        public Awss3 AwsS3 { get; set; }
        public Onpremises OnPremises { get; set; }
    }

    public class Awss3
    {
        public bool Enabled { get; set; }
        public Accesscredentials AccessCredentials { get; set; }
        public Putobjects PutObjects { get; set; }
    }

    /// <summary>
    /// Region and keys are held as plain strings.
    /// </summary>
    public class Accesscredentials
    {
        public string Region { get; set; }
        public string AccessKey { get; set; }
        public string SecretKey { get; set; }
    }

    public class Putobjects
    {
        public string UrlPrefix { get; set; }
        public string BucketName { get; set; }
        public bool EnabledServerSideEncryption { get; set; }
        public bool EnabledUploadPublicObjects { get; set; }
        public S3tags S3Tags { get; set; }
        public bool UserMetadataEnabled { get; set; }
    }

    /// <summary>
    /// TagsList is object[], so its elements load without a typed shape.
    /// </summary>
    public class S3tags
    {
        public bool Enabled { get; set; }
        public object[] TagsList { get; set; }
    }

    /// <summary>
    /// BaseDirectory and VirtualFolder are typed object, not string.
    /// </summary>
    public class Onpremises
    {
        public bool Enabled { get; set; }
        public object BaseDirectory { get; set; }
        public object VirtualFolder { get; set; }
    }

    /// <summary>
    /// DatabaseProvider and ConnectionString are free text with no checks.
    /// </summary>
    public class Database
    {
        public string DatabaseProvider { get; set; }
        public string ConnectionString { get; set; }
    }
}
