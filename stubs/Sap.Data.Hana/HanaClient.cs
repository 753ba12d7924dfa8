// Stand-in for Sap.Data.Hana (SAP HANA's ADO.NET provider), which can't be had here and has no
// server to reach. Opening a connection always fails with HanaException, so the callers' error
// paths run.
using System;
using System.Data;
using System.Data.Common;

namespace Sap.Data.Hana
{
    public sealed class HanaException : DbException
    {
        public HanaException(string message) : base(message) { }
    }

    public sealed class HanaConnection : IDisposable
    {
        public HanaConnection(string connectionString) { ConnectionString = connectionString; }

        public string ConnectionString { get; set; }

        public void Open() =>
            throw new HanaException("Connection failed: no SAP HANA server can be reached from this machine");

        public void Dispose() { }
    }

    public sealed class HanaDataAdapter : IDisposable
    {
        private readonly HanaConnection conexion;

        public HanaDataAdapter(string selectCommandText, HanaConnection connection) { conexion = connection; }

        public int Fill(DataSet dataSet, string srcTable)
        {
            conexion.Open();
            return 0;
        }

        public void Dispose() { }
    }
}
