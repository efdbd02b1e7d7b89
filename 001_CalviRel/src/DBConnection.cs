using System;
using System.Collections.Generic;
using System.Data;

namespace CalviRel
{
    /// <summary>
    /// DBConnection Class used to Open/Close DB Connection, execute queries and return DataTable.
    /// </summary>
    public class DBConnection
    {
        private MySql.Data.MySqlClient.MySqlConnection myConnection;

        
        /// <summary>
        /// Default constructor for DBConnection class
        /// </summary>
        public DBConnection()
        {

        }
        
        
        /// <summary>
        /// Create connection string using XML config file for database connection.
        /// </summary>
        /// <returns>Connection String</returns>
        private string getConnectionString()
        {
            try{
                string dbname = "dbclyo";
                string server = "127.0.0.1";
                string port = "3306";
                // The literal defaults above are always overwritten by these reads; only the port
                // has a fallback when its read returns "".
                dbname = clsXML.READ_XML("db","nom_base");
                server = clsXML.READ_XML("db","adresse_ip");
                port = clsXML.READ_XML("db","port_tcp");
                if(port == "")port = "3306";
                // Argument order differs from position: {4} is the port, placed after the server;
                // uid and pwd are the account set in the file.
                String strConnectionString = String.Format("server={0};Port={4};uid={1};pwd={2};database={3}", server, clsXML.READ_XML("db","utilisateur"), clsXML.READ_XML("db","mot_de_passe"), dbname,port);
                
                return strConnectionString;
            }
            catch(Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.DBConnection.getConnectionString *** " + ex.ToString());
                // An empty connection string makes the caller's Open fail, so the error reaches
                // the caller's catch and is logged a second time there.
                return "";
            }
        }

        /// <summary>
        /// Execute an SQL query and return number of row impacted by query.
        /// </summary>
        /// <param name="QuerySt"></param>
        /// <returns>Number of rows impacted, or -100 on error</returns>
        public int ExecuteQuery(string QuerySt)
        {
            return ExecuteQuery(QuerySt, null);
        }

        /// <summary>
        /// Execute an SQL query whose values are passed as parameters (name, value).
        /// </summary>
        /// <returns>Number of rows impacted, or -100 on error</returns>
        public int ExecuteQuery(string QuerySt, Dictionary<string, object> Params)
        {
            try
            {
	            // A new connection is opened and disposed per call; nothing uses the myConnection
	            // field.
	            using (var con = new MySql.Data.MySqlClient.MySqlConnection(getConnectionString()))
	            {
	                con.Open();
	
	                using (var cmd = new MySql.Data.MySqlClient.MySqlCommand(QuerySt, con))
	                {
	                    AddParameters(cmd, Params);
	                    return cmd.ExecuteNonQuery();
	                }
	            }
            }
            catch(Exception ex)
            {    
				// The full SQL text is logged with the exception so the failing statement can be
				// identified.
				clsLog.AddLog("*** ERROR CalviRel.DBConnection.ExecuteQuery2 *** "+QuerySt+ Environment.NewLine +ex.ToString());
                // -100 cannot be a row count, so callers can tell failure from zero affected rows.
                return -100;
            }
        }

        /// <summary>
        /// Pass an SQL query and return DataTable
        /// </summary>
        /// <param name="queryString"></param>
        /// <returns>DataTable</returns>
        public DataTable getDataTable(string queryString)
        {
        	return this.getDataTable(queryString,true);
        }
        /// <summary>
        /// en fonction du booleen withError on log les erreurs dans le log; en cas d'erreur on retourne null
        /// </summary>
        /// <param name="queryString"></param>
        /// <param name="withError"></param>
        /// <returns>DataTable, ou null en cas d'erreur</returns>
        public DataTable getDataTable(string queryString, bool withError)
        {
            return getDataTable(queryString, null, withError);
        }

        /// <summary>
        /// Pass an SQL query whose values are passed as parameters (name, value) and return DataTable, or null on error
        /// </summary>
        public DataTable getDataTable(string queryString, Dictionary<string, object> Params, bool withError = true)
        {
            try
            {
	            using (var con = new MySql.Data.MySqlClient.MySqlConnection(getConnectionString()))
	            {
	                 con.Open();
	                    
	                using (var adapter = new MySql.Data.MySqlClient.MySqlDataAdapter(queryString,con))
	                {
	                     AddParameters(adapter.SelectCommand, Params);
	                     DataTable dTab = new DataTable();
	                     adapter.Fill(dTab);
	                     return dTab;
	                }
	            }
            }
            catch(Exception ex)
            {    
            	// When withError is false, failures are silent and only the null return signals
            	// them.
            	if(withError)clsLog.AddLog("*** ERROR CalviRel.DBConnection.getDataTable2 *** "+queryString+ Environment.NewLine +ex.ToString());
            	// Callers must check for null before using the table; an empty result still
            	// returns an empty DataTable, not null.
            	return null;
            }   
        }

        private static void AddParameters(MySql.Data.MySqlClient.MySqlCommand cmd, Dictionary<string, object> Params)
        {
            if (Params == null) return;
            foreach (KeyValuePair<string, object> p in Params)
            {
                cmd.Parameters.AddWithValue(p.Key, p.Value);
            }
        }

    }
}
