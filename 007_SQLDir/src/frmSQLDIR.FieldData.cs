/*
 * Reads and writes per-file rows in the NcData table of an SQLite database, and link rows in a
 * Links table keyed by an NcData row's id. Each database method first passes the file through
 * FilenameToConst, so lookups and writes use the same stored form of the path. Instance methods
 * work on the form's shared sqlite_conn obtained through OpenDB and leave it open. Static methods
 * that touch the database open their own connection from DBPath, show an error box and return
 * early if it cannot open, and close it on the normal path. When SameRoot (or the sameroot
 * argument) is true, a row is matched by path alone; otherwise it is matched by path and machine.
 */
using DevComponents.DotNetBar;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Drawing.Text;
using System.Linq;
using System.Text;
using System.Windows.Forms;


namespace SQLDir
{
    public partial class frmSQLDIR : DevComponents.DotNetBar.Office2007Form
    {
        /// <summary>
        /// Inserts or updates the Field columns for one file on the shared connection. It first
        /// checks whether a matching row exists, then builds either an UPDATE or an INSERT that
        /// names only the non-null entries of fieldsdata. Array position i (0-based) maps to column
        /// Field{i+1}, and a null entry leaves that column untouched. It returns false only when
        /// OpenDB fails; errors from the queries propagate to the caller.
        /// </summary>
        private bool DBUpdateFieldData(string file, string machine, bool sameroot, string[] fieldsdata)
        {
            file = FilenameToConst(file, machine);
            if (!OpenDB()) return false;

            SQLiteCommand sql_cmd;
            sql_cmd = sqlite_conn.CreateCommand();
            // The same command object is reused for the existence check and for the later write,
            // so these two parameters serve both statements.
            sql_cmd.Parameters.AddWithValue("@file", file);
            sql_cmd.Parameters.AddWithValue("@machine", machine);
            if (sameroot)
                sql_cmd.CommandText = "SELECT path FROM NcData WHERE path =@file";
            else
                sql_cmd.CommandText = "SELECT path FROM NcData WHERE path =@file AND Machine=@machine";
            // Now the SQLiteCommand object can give us a DataReader-Object:
            bool rowExists;
            SQLiteDataReader sql_reader = sql_cmd.ExecuteReader(CommandBehavior.Default);
            // Only the presence of a row matters here; the returned path value is never read.
            if (sql_reader.HasRows)
                rowExists = true;
            else
                rowExists = false;
            // The reader has to be closed before the same command can run the write.
            sql_reader.Close();

            if (rowExists)
            {
                sql_cmd.CommandText = "UPDATE NcData SET ";
                // field counts every array position, including the skipped nulls, so column
                // numbers stay aligned. For {"A", null, "C"} the text becomes "UPDATE NcData SET
                // Field1=@field1, Field3=@field3".
                int field = 0;
                // first suppresses the comma before the first assignment that is actually written,
                // which need not be Field1.
                bool first = true;
                foreach (string fielddata in fieldsdata)
                {
                    field += 1;
                    if (fielddata == null)
                        continue;

                    if (!first)
                        sql_cmd.CommandText += ", ";
                    sql_cmd.CommandText += "Field" + field.ToString() + "=@field" + field.ToString();
                    sql_cmd.Parameters.AddWithValue("@field" + field.ToString(), fielddata);
                    first = false;
                }
                // The WHERE uses the same matching rule as the existence check, so the UPDATE
                // reaches the row that was just found.
                if (sameroot)
                    sql_cmd.CommandText += " WHERE path=@file";
                else
                    sql_cmd.CommandText += " WHERE path=@file AND Machine=@machine";
            }
            else
            {
                // The column list and the VALUES list are built side by side. For {"A", null, "C"}
                // the result is "INSERT INTO NcData (path, machine, Field1, Field3) VALUES (@file,
                // @machine, @field1, @field3)". Machine is stored even when sameroot is true.
                sql_cmd.CommandText = "INSERT INTO NcData ";
                sql_cmd.CommandText += "(path, machine";
                string values = " VALUES (@file, @machine";
                int field = 0;
                foreach (string fielddata in fieldsdata)
                {
                    field += 1;
                    if (fielddata == null)
                        continue;
                    sql_cmd.CommandText += ", ";
                    sql_cmd.CommandText += "Field" + field.ToString();
                    values += ", @field" + field.ToString();
                    sql_cmd.Parameters.AddWithValue("@field" + field.ToString(), fielddata);
                }
                sql_cmd.CommandText += ")";
                values += ")";
                sql_cmd.CommandText += values;
            }
            sql_cmd.ExecuteNonQuery();

            return true;
        }



        /// <summary>
        /// Static counterpart of DBUpdateFieldData, with the same insert-or-update logic. It reads
        /// SameRoot through DBGetVar instead of taking it as an argument, and it runs on its own
        /// connection opened from DBPath. It returns false after showing an error box if that
        /// connection cannot be opened.
        /// </summary>
        public static bool DBUpdateFieldDataEx(string file, string machine, string[] fieldsdata)
        {
            file = FilenameToConst(file, machine);
            string dbpath = DBPath();
            bool sameroot = DBGetVar("SameRoot");
            // A new connection is created for each call and is closed after the write on the
            // normal path.
            SQLiteConnection sqlite_conn = new SQLiteConnection("Data Source=" + dbpath + ";Version=3;");
            try
            {
                sqlite_conn.Open();
            }
            catch (Exception)
            {
                MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            SQLiteCommand sql_cmd;
            sql_cmd = sqlite_conn.CreateCommand();
            sql_cmd.Parameters.AddWithValue("@file", file);
            sql_cmd.Parameters.AddWithValue("@machine", machine);
            if (sameroot)
                sql_cmd.CommandText = "SELECT path FROM NcData WHERE path =@file";
            else
                sql_cmd.CommandText = "SELECT path FROM NcData WHERE path =@file AND Machine=@machine";
            // Now the SQLiteCommand object can give us a DataReader-Object:
            bool rowExists;
            // As in the instance version, only HasRows is used, and the reader is closed before
            // the command is reused for the write.
            SQLiteDataReader sql_reader = sql_cmd.ExecuteReader(CommandBehavior.Default);
            if (sql_reader.HasRows)
                rowExists = true;
            else
                rowExists = false;
            sql_reader.Close();

            if (rowExists)
            {
                sql_cmd.CommandText = "UPDATE NcData SET ";
                int field = 0;
                bool first = true;
                // The column numbering and null skipping match the instance version: position i
                // goes to Field{i+1}.
                foreach (string fielddata in fieldsdata)
                {
                    field += 1;
                    if (fielddata == null)
                        continue;

                    if (!first)
                        sql_cmd.CommandText += ", ";
                    sql_cmd.CommandText += "Field" + field.ToString() + "=@field" + field.ToString();
                    sql_cmd.Parameters.AddWithValue("@field" + field.ToString(), fielddata);
                    first = false;
                }
                if (sameroot)
                    sql_cmd.CommandText += " WHERE path=@file";
                else
                    sql_cmd.CommandText += " WHERE path=@file AND Machine=@machine";
            }
            else
            {
                sql_cmd.CommandText = "INSERT INTO NcData ";
                sql_cmd.CommandText += "(path, machine";
                string values = " VALUES (@file, @machine";
                int field = 0;
                foreach (string fielddata in fieldsdata)
                {
                    field += 1;
                    if (fielddata == null)
                        continue;
                    sql_cmd.CommandText += ", ";
                    sql_cmd.CommandText += "Field" + field.ToString();
                    values += ", @field" + field.ToString();
                    sql_cmd.Parameters.AddWithValue("@field" + field.ToString(), fielddata);
                }
                sql_cmd.CommandText += ")";
                values += ")";
                sql_cmd.CommandText += values;
            }
            sql_cmd.ExecuteNonQuery();
            sqlite_conn.Close();
            return true;
        }


        /// <summary>
        /// Reads the Field columns for one file on the shared connection. It returns null when
        /// OpenDB fails or when no row matches. Otherwise it returns the non-null values in column
        /// order. The id column is selected but not returned.
        /// </summary>
        private string[] DBGetFieldData(string file, string machine, bool sameroot)
        {
            file = FilenameToConst(file, machine);
            if (!OpenDB()) return null;

            List<string> res = new List<string>();
            SQLiteCommand sql_cmd;
            sql_cmd = sqlite_conn.CreateCommand();
            sql_cmd.CommandText = "SELECT id, ";
            // Builds Field1 through FieldN, where N is Fields.Length. With three fields the text
            // so far is "SELECT id, Field1,Field2,Field3".
            for (int i = 1; i < Fields.Length + 1; ++i)
            {
                sql_cmd.CommandText += "Field" + i.ToString();
                if (i < Fields.Length)
                    sql_cmd.CommandText += ",";
            }

            sql_cmd.Parameters.AddWithValue("@file", file);
            sql_cmd.Parameters.AddWithValue("@machine", machine);
            if (sameroot)
                sql_cmd.CommandText += " FROM NcData WHERE path=@file";
            else
                sql_cmd.CommandText += " FROM NcData WHERE path=@file AND Machine=@machine";
            SQLiteDataReader sql_reader = sql_cmd.ExecuteReader(CommandBehavior.Default);

            // Only the first matching row is read.
            if (sql_reader.Read())
            {
                // The SQLiteDataReader allows us to run through the result lines:
                for (int i = 1; i < sql_reader.FieldCount; ++i)
                {
                    // NULL columns are dropped rather than kept as placeholders. For Field1="A",
                    // Field2 NULL and Field3="C" the result is {"A","C"}, so result positions stop
                    // matching field numbers once any column is NULL.
                    if (sql_reader.IsDBNull(i))
                        continue;
                    string value = sql_reader.GetString(i);
                    res.Add(value);
                }
            }
            else
            {
                sql_reader.Close();
                return null;
            }

            sql_reader.Close();


            return res.ToArray();
        }



        /// <summary>
        /// Removes one named link from a file. It looks up the id of the file's NcData row, then
        /// deletes the Links rows with that id whose file column equals linkname. Unlike its
        /// sibling methods, it takes sameroot as an argument instead of reading the SameRoot
        /// setting.
        /// </summary>
        public static void DBRemoveLink(string file, string linkname, string machine, bool sameroot)
        {
            // -1 remains the id when no NcData row matches, and the DELETE then runs against id
            // -1.
            int id = -1;
            file = FilenameToConst(file, machine);
            string dbpath = DBPath();
            SQLiteConnection sqlite_conn = new SQLiteConnection("Data Source=" + dbpath + ";Version=3;");
            try
            {
                sqlite_conn.Open();
            }
            catch (Exception)
            {
                MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            SQLiteCommand sql_cmd;
            sql_cmd = sqlite_conn.CreateCommand();
            sql_cmd.Parameters.AddWithValue("@file", file);
            sql_cmd.Parameters.AddWithValue("@machine", machine);
            if (sameroot)
                sql_cmd.CommandText = "SELECT id FROM NcData WHERE path=@file";
            else
                sql_cmd.CommandText = "SELECT id FROM NcData WHERE path=@file" + " AND Machine=@machine";
            // Now the SQLiteCommand object can give us a DataReader-Object:
            SQLiteDataReader sql_reader = sql_cmd.ExecuteReader(CommandBehavior.Default);

            if (sql_reader.Read())
            {
                // Only the first matching row's id is used.
                id = sql_reader.GetInt32(0);
            }
            sql_reader.Close();

            // The integer id is written into the text, while the link name is bound as @link on
            // the same reused command.
            sql_cmd.CommandText = "DELETE FROM Links WHERE id=" + id.ToString() + " AND file=@link";
            sql_cmd.Parameters.AddWithValue("@link", linkname);
            sql_cmd.ExecuteNonQuery();

            sqlite_conn.Close();
        }

        /// <summary>
        /// Looks up the file's NcData id the same way as DBRemoveLink, using the SameRoot setting,
        /// and deletes every Links row with that id.
        /// </summary>
        public static void DBRemoveAllLinks(string file, string machine)
        {
            int id = -1;
            file = FilenameToConst(file, machine);
            string dbpath = DBPath();
            bool sameroot = DBGetVar("SameRoot");
            SQLiteConnection sqlite_conn = new SQLiteConnection("Data Source=" + dbpath + ";Version=3;");
            try
            {
                sqlite_conn.Open();
            }
            catch (Exception)
            {
                MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            SQLiteCommand sql_cmd;
            sql_cmd = sqlite_conn.CreateCommand();
            sql_cmd.Parameters.AddWithValue("@file", file);
            sql_cmd.Parameters.AddWithValue("@machine", machine);
            if (sameroot)
                sql_cmd.CommandText = "SELECT id FROM NcData WHERE path=@file";
            else
                sql_cmd.CommandText = "SELECT id FROM NcData WHERE path=@file AND Machine=@machine";
            // Now the SQLiteCommand object can give us a DataReader-Object:
            SQLiteDataReader sql_reader = sql_cmd.ExecuteReader(CommandBehavior.Default);

            if (sql_reader.Read())
            {
                id = sql_reader.GetInt32(0);
            }
            sql_reader.Close();

            // No file condition appears here, so all links for the id are removed in one
            // statement.
            sql_cmd.CommandText = "DELETE FROM Links WHERE id=" + id.ToString();
            sql_cmd.ExecuteNonQuery();

            sqlite_conn.Close();
        }

        /// <summary>
        /// Reports whether file lies under the machine's configured doc, picture or drawings
        /// folder, or under the common root. The folders come from section CNCProgPath of the
        /// machine's cfg file. Each test is a case-insensitive prefix match, made by lowering both
        /// strings; for example, a DocFolder of "C:\Docs" matches "c:\docs\a.pdf".
        /// </summary>
        public static bool InFolders(string file, string machine)
        {
            // The cfg path is NcEditPath() joined directly to the machine name and ".cfg". For
            // example, "D:\cfg\" with machine "Mill1" gives "D:\cfg\Mill1.cfg".
            string cfgfile = NcEditPath() + machine + ".cfg";
            cIniFile.clsIniFile clsCfgFile = new cIniFile.clsIniFile(cfgfile);
            string docfolder = clsCfgFile.GetString("CNCProgPath", "DocFolder", "");
            string picfolder = clsCfgFile.GetString("CNCProgPath", "PicFolder", "");
            string drawfolder = clsCfgFile.GetString("CNCProgPath", "DrawingsFolder", "");
            // The common root is the last prefix tried; a file outside all four folders returns
            // false.
            string rootfolder = CommonRootPath();
            // A folder missing from the cfg (empty) is skipped. The rewritten path set in each
            // branch does not leave the method; only the bool is returned.
            if (!string.IsNullOrEmpty(docfolder) && file.ToLower().StartsWith(docfolder.ToLower()))
            {
                file = file.ToLower().Replace(docfolder.ToLower(), "$doc$");
            }
            else if (!string.IsNullOrEmpty(picfolder) && file.ToLower().StartsWith(picfolder.ToLower()))
            {
                file = file.ToLower().Replace(picfolder.ToLower(), "$pic$");
            }
            else if (!string.IsNullOrEmpty(drawfolder) && file.ToLower().StartsWith(drawfolder.ToLower()))
            {
                file = file.ToLower().Replace(drawfolder.ToLower(), "$drawing$");
            }
            else if (!string.IsNullOrEmpty(rootfolder) && file.ToLower().StartsWith(rootfolder.ToLower()))
            {
                file = file.ToLower().Replace(rootfolder.ToLower(), "$root$");
            }
            else return false;

            return true;
        }

        /// <summary>
        /// Adds one link for a file. It finds the file's NcData id using the SameRoot setting, then
        /// inserts an (id, linkname) row into Links. If no NcData row matches, the inserted id is
        /// -1.
        /// </summary>
        public static void DBAddLink(string file, string linkname, string machine)
        {
            int id = -1;
            file = FilenameToConst(file, machine);
            string dbpath = DBPath();
            bool sameroot = DBGetVar("SameRoot");
            SQLiteConnection sqlite_conn = new SQLiteConnection("Data Source=" + dbpath + ";Version=3;");
            try
            {
                sqlite_conn.Open();
            }
            catch (Exception)
            {
                MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            SQLiteCommand sql_cmd;
            sql_cmd = sqlite_conn.CreateCommand();
            sql_cmd.Parameters.AddWithValue("@file", file);
            sql_cmd.Parameters.AddWithValue("@machine", machine);
            if (sameroot)
                sql_cmd.CommandText = "SELECT id FROM NcData WHERE path=@file";
            else
                sql_cmd.CommandText = "SELECT id FROM NcData WHERE path=@file" + " AND Machine=@machine";
            // Now the SQLiteCommand object can give us a DataReader-Object:
            SQLiteDataReader sql_reader = sql_cmd.ExecuteReader(CommandBehavior.Default);

            if (sql_reader.Read())
            {
                id = sql_reader.GetInt32(0);
            }
            // The reader must be closed before the command is reused for the INSERT; @file and
            // @machine stay bound but are not referenced.
            sql_reader.Close();

            sql_cmd.CommandText = "INSERT INTO Links (id, file) " +
                " VALUES (@id, @link)";
            // The id is bound as its text form, for example "42".
            sql_cmd.Parameters.AddWithValue("@id", id.ToString());
            sql_cmd.Parameters.AddWithValue("@link", linkname);
            sql_cmd.ExecuteNonQuery();

            sqlite_conn.Close();
        }


        /// <summary>
        /// Gets the fields for one file, creating the row first if it does not exist. The result
        /// holds the id as text at index 0 and Field1 through FieldN at indexes 1 through N, with
        /// NULL shown as "". A new row receives desc in Field1 plus size and date. The method
        /// returns null only when OpenDB fails; if the re-read after the insert finds nothing, it
        /// returns an empty array.
        /// </summary>
        private string[] DBGetFieldDataWithAdd(string file, string machine, bool sameroot, string desc, long filelen, System.DateTime modified)
        {
            file = FilenameToConst(file, machine);
            if (!OpenDB()) return null;

            List<string> res = new List<string>();
            SQLiteCommand sql_cmd;
            sql_cmd = sqlite_conn.CreateCommand();
            string cmd;

            // The SELECT text is kept in cmd so it can be run again after an insert.
            cmd = "SELECT id, ";
            for (int i = 1; i < Fields.Length + 1; ++i)
            {
                cmd += "Field" + i.ToString();
                if (i < Fields.Length)
                    cmd += ",";
            }

            if (sameroot)
                cmd += " FROM NcData WHERE path=@file";
            else
                cmd += " FROM NcData WHERE path=@file AND Machine=@machine";
            sql_cmd.CommandText = cmd;
            sql_cmd.Parameters.AddWithValue("@file", file);
            sql_cmd.Parameters.AddWithValue("@machine", machine);
            SQLiteDataReader sql_reader = sql_cmd.ExecuteReader(CommandBehavior.Default);

            if (sql_reader.Read())
            {
                int id = sql_reader.GetInt32(0);
                res.Add(id.ToString());
                // The SQLiteDataReader allows us to run through the result lines:
                for (int i = 1; i < sql_reader.FieldCount; ++i)
                {
                    // NULL becomes "" to keep positions aligned with field numbers. For id 12,
                    // Field1 "Part" and Field2 NULL, the result is {"12","Part",""}.
                    string value = "";
                    if (!sql_reader.IsDBNull(i))
                    {
                        value = sql_reader.GetString(i);
                    }
                    res.Add(value);
                }
            }
            else
            {
                sql_reader.Close();
                // The fresh command starts without parameters, so @file and @machine are bound
                // again alongside the insert values.
                sql_cmd = sqlite_conn.CreateCommand();
                sql_cmd.CommandText = "INSERT INTO NcData (path, machine, Field1, size, date) " +
                    " VALUES (@file, @machine, @desc, @size, @date)";
                sql_cmd.Parameters.AddWithValue("@file", file);
                sql_cmd.Parameters.AddWithValue("@machine", machine);
                sql_cmd.Parameters.AddWithValue("@desc", desc);
                sql_cmd.Parameters.AddWithValue("@size", filelen);
                // The date is stored as 24-hour text in "yyyy-MM-dd HH:mm:ss" format.
                sql_cmd.Parameters.AddWithValue("@date", modified.ToString("yyyy-MM-dd HH:mm:ss"));
                sql_cmd.ExecuteNonQuery();

                // The SELECT runs on the insert command, which still carries the @file and
                // @machine values it needs.
                sql_cmd.CommandText = cmd;
                sql_reader = sql_cmd.ExecuteReader(CommandBehavior.Default);
                if (sql_reader.Read())
                {
                    int id = sql_reader.GetInt32(0);
                    res.Add(id.ToString());
                    // The SQLiteDataReader allows us to run through the result lines:
                    for (int i = 1; i < sql_reader.FieldCount; ++i)
                    {
                        string value = "";
                        if (!sql_reader.IsDBNull(i))
                        {
                            value = sql_reader.GetString(i);
                        }
                        res.Add(value);
                    }
                }
            }

            sql_reader.Close();


            return res.ToArray();
        }

        /// <summary>
        /// Doubles each single quote so the value can sit inside a single-quoted SQL literal, and
        /// turns null into an empty string. For example, it's becomes it''s.
        /// </summary>
        private static string SqlText(string value)
        {
            return value == null ? "" : value.Replace("'", "''");
        }

        /// <summary>
        /// Builds, but does not run, one INSERT ... SELECT ... WHERE NOT EXISTS statement that ends
        /// in "; ". Several such lines can be concatenated and passed to DBTransAddFieldData.
        /// Values are inlined as literals quoted through SqlText, while filelen is inlined as a
        /// bare number. The existence test compares path only, whatever the machine or the SameRoot
        /// setting.
        /// </summary>
        string DBTransAddFieldDataLine(string file, string machine, string desc, long filelen, System.DateTime modified)
        {
            file = FilenameToConst(file, machine);
            string cmd = "INSERT INTO NcData (path, machine, Field1, size, date) " +
                "SELECT '" + SqlText(file) + "', '" + SqlText(machine) + "', '" + SqlText(desc) + "', " + filelen + ", '" + modified.ToString("yyyy-MM-dd HH:mm:ss") + "' " +
                "WHERE NOT EXISTS(SELECT 1 FROM NcData WHERE path='" + SqlText(file) + "'); ";
            return cmd;
        }

        /// <summary>
        /// Runs a batch of SQL statements inside one transaction on the shared connection. It
        /// returns false if OpenDB fails. On an error it rolls back if a transaction is still open,
        /// then rethrows.
        /// </summary>
        private bool DBTransAddFieldData(string line)
        {
            if (!OpenDB())
                return false;

            SQLiteCommand sql_cmd;
            sql_cmd = sqlite_conn.CreateCommand();

            // END TRANSACTION is appended directly after line, so line must end with a semicolon.
            // Two built lines give "BEGIN TRANSACTION; \r\nINSERT ...; INSERT ...; END
            // TRANSACTION;".
            sql_cmd.CommandText = "BEGIN TRANSACTION; \r\n" + line + "END TRANSACTION;";
            try
            {
                sql_cmd.ExecuteNonQuery();
            }
            catch (Exception)
            {
                // A failed statement skips END TRANSACTION; the shared connection must not stay
                // inside the transaction, or later writes on it are never committed.
                if (!sqlite_conn.AutoCommit)
                {
                    sql_cmd.CommandText = "ROLLBACK;";
                    sql_cmd.ExecuteNonQuery();
                }
                // A bare throw passes the original exception and its stack trace on to the caller.
                throw;
            }


            return true;
        }

        /// <summary>
        /// Inserts a new NcData row with desc in Field1 plus size and date, on the shared
        /// connection. It does not check for an existing row first, unlike DBTransAddFieldDataLine.
        /// It returns false only when OpenDB fails.
        /// </summary>
        private bool DBAddFieldData(string file, string machine, string desc, long filelen, System.DateTime modified)
        {
            file = FilenameToConst(file, machine);
            if (!OpenDB())
                return false;

            SQLiteCommand sql_cmd;
            sql_cmd = sqlite_conn.CreateCommand();
            sql_cmd.CommandText = "INSERT INTO NcData (path, machine, Field1, size, date) " +
                " VALUES (@file, @machine, @desc, @size, @date)";
            sql_cmd.Parameters.AddWithValue("@file", file);
            sql_cmd.Parameters.AddWithValue("@machine", machine);
            sql_cmd.Parameters.AddWithValue("@desc", desc);
            sql_cmd.Parameters.AddWithValue("@size", filelen);
            sql_cmd.Parameters.AddWithValue("@date", modified.ToString("yyyy-MM-dd HH:mm:ss"));
            sql_cmd.ExecuteNonQuery();


            return true;
        }


        /// <summary>
        /// Static counterpart of DBGetFieldDataWithAdd, with the same result layout and the same
        /// get-or-create flow. It differs in four ways: it uses its own connection, reads SameRoot
        /// through DBGetVar, takes the column count from DBGetFieldNames, and creates a row that
        /// sets only path, machine and Field1.
        /// </summary>
        public static string[] DBGetFieldDataWithAddEx(string file, string machine, string desc)
        {
            file = FilenameToConst(file, machine);
            // This local Fields hides the form's Fields, so the column list follows whatever
            // DBGetFieldNames returns.
            string[] Fields = DBGetFieldNames();
            string dbpath = DBPath();
            bool sameroot = DBGetVar("SameRoot");

            SQLiteConnection sqlite_conn = new SQLiteConnection("Data Source=" + dbpath + ";Version=3;");
            try
            {
                sqlite_conn.Open();
            }
            catch (Exception)
            {
                MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return null;
            }

            List<string> res = new List<string>();
            SQLiteCommand sql_cmd;
            sql_cmd = sqlite_conn.CreateCommand();
            string cmd;

            cmd = "SELECT id, ";
            for (int i = 1; i < Fields.Length + 1; ++i)
            {
                cmd += "Field" + i.ToString();
                if (i < Fields.Length)
                    cmd += ",";
            }

            if (sameroot)
                cmd += " FROM NcData WHERE path=@file";
            else
                cmd += " FROM NcData WHERE path=@file AND Machine=@machine";
            sql_cmd.CommandText = cmd;
            sql_cmd.Parameters.AddWithValue("@file", file);
            sql_cmd.Parameters.AddWithValue("@machine", machine);
            SQLiteDataReader sql_reader = sql_cmd.ExecuteReader(CommandBehavior.Default);

            if (sql_reader.Read())
            {
                int id = sql_reader.GetInt32(0);
                res.Add(id.ToString());
                // The SQLiteDataReader allows us to run through the result lines:
                for (int i = 1; i < sql_reader.FieldCount; ++i)
                {
                    string value = "";
                    if (!sql_reader.IsDBNull(i))
                    {
                        value = sql_reader.GetString(i);
                    }
                    res.Add(value);
                }
            }
            else
            {
                sql_reader.Close();
                // The new command has no parameters yet, so @file and @machine are bound again for
                // the insert and kept for the re-read.
                sql_cmd = sqlite_conn.CreateCommand();
                sql_cmd.CommandText = "INSERT INTO NcData (path, machine, Field1)" +
                    "  VALUES (@file, @machine, @desc)";
                sql_cmd.Parameters.AddWithValue("@file", file);
                sql_cmd.Parameters.AddWithValue("@machine", machine);
                sql_cmd.Parameters.AddWithValue("@desc", desc);
                sql_cmd.ExecuteNonQuery();

                sql_cmd.CommandText = cmd;
                // Re-reading returns the new row's id and any column defaults, in the same layout
                // as a row that already existed.
                sql_reader = sql_cmd.ExecuteReader(CommandBehavior.Default);
                if (sql_reader.Read())
                {
                    int id = sql_reader.GetInt32(0);
                    res.Add(id.ToString());
                    // The SQLiteDataReader allows us to run through the result lines:
                    for (int i = 1; i < sql_reader.FieldCount; ++i)
                    {
                        string value = "";
                        if (!sql_reader.IsDBNull(i))
                        {
                            value = sql_reader.GetString(i);
                        }
                        res.Add(value);
                    }
                }
            }

            sql_reader.Close();

            // Closing the connection here ends this call's private connection; the shared
            // sqlite_conn is not used.
            sqlite_conn.Close();

            return res.ToArray();
        }


        /// <summary>
        /// Static read-only lookup that returns the id and Field1 through FieldN, with NULL shown
        /// as "", in the same layout as DBGetFieldDataWithAddEx. It returns an empty array when no
        /// row matches and null when the connection cannot open. This differs from the private
        /// overload, which returns null when no row matches and drops NULL columns.
        /// </summary>
        public static string[] DBGetFieldData(string file, string machine, string desc)
        {
            file = FilenameToConst(file, machine);
            string[] Fields = DBGetFieldNames();
            string dbpath = DBPath();
            bool sameroot = DBGetVar("SameRoot");
            SQLiteConnection sqlite_conn = new SQLiteConnection("Data Source=" + dbpath + ";Version=3;");
            try
            {
                sqlite_conn.Open();
            }
            catch (Exception)
            {
                MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return null;
            }

            List<string> res = new List<string>();
            SQLiteCommand sql_cmd;
            sql_cmd = sqlite_conn.CreateCommand();
            string cmd;

            cmd = "SELECT id, ";
            for (int i = 1; i < Fields.Length + 1; ++i)
            {
                cmd += "Field" + i.ToString();
                if (i < Fields.Length)
                    cmd += ",";
            }

            if (sameroot)
                cmd += " FROM NcData WHERE path=@file";
            else
                cmd += " FROM NcData WHERE path=@file AND Machine=@machine";
            sql_cmd.CommandText = cmd;
            sql_cmd.Parameters.AddWithValue("@file", file);
            sql_cmd.Parameters.AddWithValue("@machine", machine);
            SQLiteDataReader sql_reader = sql_cmd.ExecuteReader(CommandBehavior.Default);

            // Only the first matching row is read; any further matches are ignored.
            if (sql_reader.Read())
            {
                int id = sql_reader.GetInt32(0);
                res.Add(id.ToString());
                // The SQLiteDataReader allows us to run through the result lines:
                for (int i = 1; i < sql_reader.FieldCount; ++i)
                {
                    string value = "";
                    if (!sql_reader.IsDBNull(i))
                    {
                        value = sql_reader.GetString(i);
                    }
                    res.Add(value);
                }
            }

            sql_reader.Close();

            sqlite_conn.Close();

            return res.ToArray();
        }
    }
}
