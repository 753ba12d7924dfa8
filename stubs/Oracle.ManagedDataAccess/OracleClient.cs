// Stand-in for Oracle.ManagedDataAccess.Client (Oracle's ADO.NET provider), which can't be had here
// and has no server to reach. Opening a connection always fails with OracleException, so the
// callers' error paths run.
using System;
using System.Data;
using System.Data.Common;

namespace Oracle.ManagedDataAccess.Client
{
    public sealed class OracleException : DbException
    {
        public OracleException(string message) : base(message) { }
    }

    public sealed class OracleConnection : IDisposable
    {
        public OracleConnection(string connectionString) { ConnectionString = connectionString; }

        public string ConnectionString { get; set; }

        public void Open() =>
            throw new OracleException("ORA-12541: no Oracle server can be reached from this machine");

        public void Dispose() { }
    }

    public sealed class OracleDataAdapter : IDisposable
    {
        private readonly OracleConnection conexion;

        public OracleDataAdapter(string selectCommandText, OracleConnection connection) { conexion = connection; }

        public int Fill(DataSet dataSet, string srcTable)
        {
            conexion.Open();
            return 0;
        }

        public void Dispose() { }
    }
}
