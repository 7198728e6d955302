/*
 * Wraps one OLE DB connection to a Jet (.mdb) database and offers reading into DataTables, running
 * change commands, creating a database file through ADOX and checking for tables. The constructor
 * builds the connection string, optionally creates the file first, and opens the connection that
 * every later call shares. Read results pass through a filter that drops rows whose configured key
 * field holds an ID from the global set of blocked objects, unless that filter is switched off
 * globally or through isShCheck. Failures in reads and in DoCommand are written into the optional
 * hvwAllgError object and signalled by a null or false return.
 */
using System;
using System.Collections.Generic;
using System.Data;
using JetOleDb;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using hvwAllgError;
using hvwProperties = GlobaleProperties.HvwProperties.hvwProperties;

namespace hvwDbAccessor
{
    public class DbAccessor
    {
        /// <summary>
        /// Created once in the constructor and never replaced, so reconnecting only closes and
        /// reopens this same object.
        /// </summary>
        private readonly OleDbConnection _dbConnection;
        /// <summary>
        /// Optional error sink; when it is null, failures in GetDatenAsDataTable and DoCommand show
        /// only through their return value.
        /// </summary>
        private hvwAllgError.hvwAllgError _err;
        /// <summary>
        /// Appended as the Jet database password by DataBaseConnectionString for every path that
        /// does not contain "hvwdok".
        /// </summary>
        private readonly string _aktuellesDatenbankPasswort = "<DB_PASSWORD>";
        /// <summary>
        /// When true, CreateTableOhneGesperrteObjekte hands query results back unfiltered.
        /// </summary>
        public bool isShCheck = false;

        /// <summary>
        /// With nichtOeffnen false an Open failure propagates to the caller; with true the file is
        /// first created through CreateDb, and an Open failure is only shown in a message box.
        /// </summary>
        public DbAccessor(string mdbPfad, bool nichtOeffnen = false, hvwAllgError.hvwAllgError err = null)
        {
            if (err != null)
            {
                _err = err;
            }

            var connString = DataBaseConnectionString(mdbPfad);
            _dbConnection = new OleDbConnection(connString);
            if (!nichtOeffnen)
            {
                _dbConnection.Open();
            } else
            {
                // CreateDb reports its own failure and returns false, but that result is ignored
                // here, so opening is attempted either way.
                CreateDb(mdbPfad, "Microsoft.Jet.OLEDB.4.0");
                try
                {
                    _dbConnection.Open();
                } catch (Exception e)
                {
                    MessageBox.Show(e.Message);
                }
            }
        }

        public ConnectionState DbGetState()
        {
            if (_dbConnection == null) return ConnectionState.Closed;
            return _dbConnection.State;
        }

        public void DbClose()
        {
            _dbConnection.Close();
        }

        public void DbOpen()
        {
            // Opening only when not already open keeps repeated calls from throwing on an open
            // connection.
            if (_dbConnection.State != ConnectionState.Open) _dbConnection.Open();
        }

        /// <summary>
        /// Creates an empty database file by late-binding to the ADOX Catalog COM class and
        /// invoking its Create method with a provider connection string; returns true on success,
        /// or false after a message box on any exception.
        /// </summary>
        public bool CreateDb(string dbName, string providerString)
        {
            try
            {
                var connString = "Provider=" + providerString + ";Data Source=" + dbName;
                // CreateObject resolves the class by its ProgID at runtime, so no compile-time
                // ADOX reference is needed.
                var instanceOfCatalog = Microsoft.VisualBasic.Interaction.CreateObject("ADOX.Catalog");
                var type = instanceOfCatalog.GetType();
                type.InvokeMember("Create", BindingFlags.InvokeMethod, null, instanceOfCatalog,
                    new object[] {connString});
                type = null;
                return true;
            }
            catch (Exception e)
            {
                MessageBox.Show("Fehler beim Erstellen der Datenbank " + dbName + "!" + Environment.NewLine +
                                "Exception-Message: " + e.Message);
                return false;
            }
        }

        /// <summary>
        /// Gibt ein DataTable sämtlicher selektierten Datensätze zurück.
        /// </summary>
        /// <param name="selectQuery">Abfragestring, der an die Datenbank gesendet wird z.B. 
        /// "SELECT * FROM tblTeilnehmer WHERE Code = 'prog' "
        /// Im DataTable wird der Name der Tabelle auf den den in der Select-Klausel erwähnten Tabellennamen gesetzt.
        /// </param>
        /// 
        /// <returns>DataTable mit Ergebnisdaten [DataTable]</returns>
        public DataTable GetDatenAsDataTable(string selectQuery)
        {
            var command = new OleDbCommand(selectQuery, _dbConnection);
            try
            {
                using (var odr = command.ExecuteReader())
                {
                    // The DataTable is named after the word following "FROM " in the query, as
                    // found by SetTableName.
                    var tableName = SetTableName(selectQuery);
                    var dataTable = new DataTable(tableName);
                    // The filter works on the loaded rows and returns either the same table or
                    // one with matching rows deleted and accepted.
                    dataTable.Load(odr);
                    dataTable = CreateTableOhneGesperrteObjekte(selectQuery, dataTable);
                    return dataTable;
                }
            }
            catch (Exception e)
            {
                // When the message contains "gelöscht", the connection is reset, closed and
                // reopened and the query runs once more; this retry skips the blocked-object
                // filter, and any exception it throws leaves the method.
                if (e.Message.Contains("gelöscht"))
                {
                    _dbConnection.ResetState();
                    _dbConnection.Close();
                    _dbConnection.Open();
                    command = new OleDbCommand(selectQuery, _dbConnection);
                    using (var odr = command.ExecuteReader())
                    {
                        var tableName = SetTableName(selectQuery);
                        var dataTable = new DataTable(tableName);
                        dataTable.Load(odr);
                        if (Debugger.IsAttached) 
                            MessageBox.Show("reset oledbcon");
                        return dataTable;
                    }
                }

                // Every other failure records the message and returns null, so callers must check
                // for null.
                if (_err != null)
                {
                    _err.DbConErrorMsg = Environment.NewLine + "DbAccessor, in GetDatenAsDataTable : " +
                                         Environment.NewLine + e.Message + Environment.NewLine;
                }

                return null;
            }
        }

        /// <summary>
        /// Takes the text after the first "FROM " up to the next space: "SELECT * FROM
        /// tblTeilnehmer WHERE Code = 'prog'" gives "tblTeilnehmer", "SELECT * FROM tblA" gives
        /// "tblA", and a query without an upper-case "FROM " gives an empty name.
        /// </summary>
        private string SetTableName(string selectQuery)
        {
            var tableName = "";
            if (selectQuery.IndexOf("FROM ") >= 0)
            {
                tableName = selectQuery.Substring(selectQuery.IndexOf("FROM ") + 5);
                if (tableName.IndexOf(" ") >= 0)
                {
                    tableName = tableName.Substring(0, tableName.IndexOf(" "));
                }
            }

            return tableName;
        }

        /// <summary>
        /// The constructor passes only the path, so User Id and Password are added only when both
        /// optional arguments are supplied.
        /// </summary>
        private string DataBaseConnectionString(string mdbPfad, string userName = "", string passw = "")
        {
            // example
            // Persist Security Info=true or Persist Security Info=false;Data Source=C:\Data\mydatabase.mdb;Jet OLEDB:Database Password=Password

            var provider = "Microsoft.Jet.OLEDB.4.0";
            
            // Microsoft.Jet.OLEDB.4.0 oder Microsoft.ACE.OLEDB.12.0
            var connString = "Provider=" + provider + ";Data Source=" + mdbPfad;
            // The check is case-insensitive, so "HvwDok" in a path also suppresses the database
            // password.
            if (mdbPfad.ToLower().IndexOf("hvwdok") < 0)
                connString += ";JET OLEDB:Database Password=" + _aktuellesDatenbankPasswort;
            if (userName.Length > 0)
            {
                connString += ";User Id=" + userName;
                if (passw.Length > 0)
                    connString += ";Password=" + passw;
            }

            return connString;
        }

        /// <summary>
        /// Führt eine Abfrage auf der Datenbank aus.
        /// </summary>
        /// <param name="query">Abfragestring, der an die Datenbank gesendet wird</param>
        /// <param name="queryParams">OleDbParameter Array für parameterisierte Abfragen ("?")</param>
        /// <returns>Abfrage erfolgreich [bool]</returns>
        private bool DoCommand(string query, OleDbParameter[] queryParams = null)
        {
            try
            {
                // Disposing the command leaves the shared connection open.
                using (var cmd = new OleDbCommand(query, _dbConnection))
                {
                    if (queryParams != null)
                        cmd.Parameters.AddRange(queryParams);
                    // Errors are recorded in _err when it is set, and the call then returns false.
                    cmd.ExecuteNonQuery();
                }

                return true;
            }
            catch (Exception e)
            {
                if (_err != null)
                {
                    _err.DbConErrorMsg = Environment.NewLine + "DbAccessor, in DoCommand ChangeDaten : " +
                                         Environment.NewLine + e.Message + Environment.NewLine;
                }

                return false;
            }
        }

        /// <summary>
        /// Ändert Daten in der Datenbank
        /// </summary>
        /// <param name="query">Abfragestring, der an die Datenbank gesendet wird</param>
        /// <param name="queryParams">OleDbParameter Array, falls die Daten via parameterisierter Abfrage ("?") in die DB eingefügt werden sollen</param>
        /// <returns>Abfrage erfolgreich [bool]</returns>
        public bool ChangeDaten(string query, OleDbParameter[] queryParams = null)
        {
            // Benutze hierfür unbedingt parameterisierte Abfragen mit OleDbParameter, 
            // selbstgeschriebene Abfragen sind anfällig vor OleDbInject.

            return DoCommand(query, queryParams);
        }

        /// <summary>
        /// Returns the affected row count; unlike ChangeDaten, exceptions are not caught here and
        /// reach the caller.
        /// </summary>
        public int ChangeDatenReturnAnzahl(string query, bool callFromDirektBuchen = false, bool adminUser = false)
        {
            using (var cmd = new OleDbCommand(query, _dbConnection))
            {
                cmd.CommandText = query;
                // The non-short-circuit & still needs both flags true; then a count of zero or
                // less raises a warning box showing the query, and the count is returned anyway.
                if (callFromDirektBuchen & adminUser)
                {
                    var anzahlGeloeschteZeilen = cmd.ExecuteNonQuery();
                    if (anzahlGeloeschteZeilen <= 0)
                        MessageBox.Show("ACHTUNG: FEHLER beim Löschen einer Buchung! " + Environment.NewLine +
                                        Environment.NewLine + "Folgende Abfrage hat nichts gelöscht: " +
                                        Environment.NewLine + Environment.NewLine + query);
                    return anzahlGeloeschteZeilen;
                }

                return cmd.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Prüft, ob eine Tabelle existiert.
        /// </summary>
        /// <param name="tableName">Tabellenname</param>
        /// <returns>Tabelle existiert [bool]</returns>
        public bool DoesTableExist(string tableName)
        {
            
            // The restriction array follows the Tables schema order catalog, schema, table name,
            // table type, so "TABLE" leaves out views and system tables.
            var dt = _dbConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, new object[] {null, null, tableName, "TABLE"});
            return dt.Rows.Count > 0;
        }

        /// <summary>
        /// TabelleFeldname maps table names to lists of field names; the first field of the table
        /// matched in the query is the one checked against GesperrteObjekte, and matching rows are
        /// removed from dt itself.
        /// </summary>
        public DataTable CreateTableOhneGesperrteObjekte(string abfrage, DataTable dt)
        {
            var ersteTabelle = dt;
            // The global switch, a missing or empty mapping, or a CREATE TABLE statement all
            // return dt untouched.
            if (hvwProperties.DisableObjektSperre) return ersteTabelle;
            if (hvwProperties.TabelleFeldname == null) return ersteTabelle;
            if (hvwProperties.TabelleFeldname.Count == 0) return ersteTabelle;
            if (abfrage.ToUpper().IndexOf("CREATE TABLE") >= 0) return ersteTabelle;

            try
            {
                if (isShCheck)
                {
                    return ersteTabelle;
                }
                var feldname = "";
                // Picks the first key, in dictionary order, whose name appears as a whole word in
                // the upper-cased query: between spaces, after "(", before ")" or at the end; key
                // "tblObj" matches "SELECT * FROM tblObj WHERE x=1" through " TBLOBJ ".
                foreach (var tab in hvwProperties.TabelleFeldname.Keys)
                    if (abfrage.ToUpper().Contains(" " + tab.ToUpper() + " ") ||
                        abfrage.ToUpper().Contains("(" + tab.ToUpper()) ||
                        abfrage.ToUpper().Contains(" " + tab.ToUpper() + ")") ||
                        abfrage.ToUpper().EndsWith(" " + tab.ToUpper()))
                    {
                        // If a "Sub" entry exists for the key and the query contains "SUB" plus
                        // the key, that entry's first field is used; otherwise the key's own first
                        // field.
                        if (!hvwProperties.TabelleFeldname.ContainsKey("Sub" + tab))
                            feldname = hvwProperties.TabelleFeldname[tab][0];
                        else if (abfrage.ToUpper().Contains("SUB" + tab.ToUpper()))
                            feldname = hvwProperties.TabelleFeldname["Sub" + tab][0];
                        else
                            feldname = hvwProperties.TabelleFeldname[tab][0];
                        break;
                    }

                // No matching table means nothing is filtered.
                if (feldname.Length == 0) return ersteTabelle;

                foreach (DataRow row in dt.Rows)
                {
                    try
                    {
                        // Rows are kept when the field is null, non-numeric or not blocked, or
                        // when reading or converting throws, for example on a missing column or an
                        // Int32 overflow.
                        if (row.IsNull(feldname))
                        {
                            continue;
                        }

                        // "-5" and "1.0" count as non-numeric; an empty string passes, because All
                        // is true on an empty sequence, then Convert.ToInt32 throws and the catch
                        // keeps the row.
                        if (!IsNumeric(row[feldname].ToString()))
                        {
                            continue;
                        }

                        if (!hvwProperties.GesperrteObjekte.Contains(Convert.ToInt32(row[feldname].ToString())))
                        {
                            continue;
                        }
                    } catch
                    {
                        continue;
                    }

                    // Delete only marks a row loaded as unchanged, so the foreach over Rows can go
                    // on; AcceptChanges below removes the marked rows.
                    row.Delete();
                }

                // This also commits any other pending changes in dt.
                dt.AcceptChanges();
                return dt;
            }
            catch
            {
                // Any other failure returns the same table object that was passed in.
                return ersteTabelle;
            }
        }

        /// <summary>
        /// char.IsNumber also accepts Unicode numeric characters beyond 0 to 9.
        /// </summary>
        private bool IsNumeric(string value)
        {
            return value.All(char.IsNumber);
        }
    }
}
