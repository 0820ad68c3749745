// The OleDb names resolve to the library's stand-in over SQLite (stubs/OleDb), not to the
// unimplemented classes of Mono's System.Data.
extern alias lornedor;
global using OleDbConnection = lornedor::System.Data.OleDb.OleDbConnection;
global using OleDbCommand = lornedor::System.Data.OleDb.OleDbCommand;
global using OleDbDataAdapter = lornedor::System.Data.OleDb.OleDbDataAdapter;
global using OleDbDataReader = lornedor::System.Data.OleDb.OleDbDataReader;
