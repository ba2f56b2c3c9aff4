/*
 * Checks whether two stay directions sit on opposite sides of a reference angle within 90 degrees,
 * and converts delimited text files into an Excel worksheet. ValidAngles uses two private helpers
 * that each test one side of the reference and handle the wrap past 0 and 360 degrees. The
 * converter reads a CSV file into a DataTable whose columns are all strings. It then passes that
 * table to a second Convert overload, which writes it through OLE DB into a sheet named Sheet1
 * after dropping or emptying any existing one. Both Convert overloads catch their exceptions and
 * report failure by returning false.
 */
using System;
using System.Linq;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PnWCommon2.My
{
    /// <summary>
    /// Application object of the Visual Basic My namespace; it adds nothing to ApplicationBase.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCode("MyTemplate", "12.0.0.0")]
    [global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
    internal class MyApplication : global::Microsoft.VisualBasic.ApplicationServices.ApplicationBase
    {

        [global::System.Diagnostics.DebuggerNonUserCode()]
        public MyApplication()
        {
        }
    }
}

namespace PnWCommon2.My
{
    /// <summary>
    /// Computer object of the Visual Basic My namespace; it adds nothing to the Computer base
    /// class.
    /// </summary>
    [global::System.CodeDom.Compiler.GeneratedCode("MyTemplate", "12.0.0.0")]
    [global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
    internal class MyComputer : global::Microsoft.VisualBasic.Devices.Computer
    {

        [global::System.Diagnostics.DebuggerHidden()]
        [global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
        public MyComputer()
        {
        }
    }
}

namespace PnWCommon2
{

    [global::Microsoft.VisualBasic.CompilerServices.StandardModule()]
    [global::Microsoft.VisualBasic.CompilerServices.OptionText()]
    public sealed class PnWCommon2
    {
        /// <summary>
        /// Returns true when one stay lies in the open 90-degree arc on the increasing-angle side
        /// of OpptoTip and the other lies in the arc on the decreasing side, in either assignment.
        /// Example: OpptoTip 100, Stay1Dir 150, Stay2Dir 40 gives StayClock90 true (100 &lt; 150
        /// &lt; 190) and StayAntiClock90 true (10 &lt; 40 &lt; 100), so the result is true.
        /// </summary>
        public static bool ValidAngles(float OpptoTip, float Stay1Dir, float Stay2Dir)
        {
            try
            {
                // & binds tighter than |, so this reads as (Stay1 clockwise and Stay2
                // anticlockwise) or (Stay2 clockwise and Stay1 anticlockwise); the
                // non-short-circuit operators call all four helpers every time.
                if (StayClock90(OpptoTip, Stay1Dir) & StayAntiClock90(OpptoTip, Stay2Dir) | StayClock90(OpptoTip, Stay2Dir) & StayAntiClock90(OpptoTip, Stay1Dir))
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception)
            {
                return false;
            }

        }

        /// <summary>
        /// True when StayDir1 lies strictly between Tip180 and Tip180 + 90; both ends are excluded,
        /// and angles are compared as given, so 370 is not read as 10.
        /// </summary>
        private static bool StayClock90(float Tip180, float StayDir1)
        {
            try
            {
                // An arc crossing 360 is split in two: from Tip180 up to 360, and from 0 up to the
                // overflow. Example: Tip180 300 gives an overflow of 30, so 20 passes and 40
                // fails.
                if (Tip180 + 90 >= 360)
                {
                    if (StayDir1 > Tip180 & StayDir1 < 360 | StayDir1 >= 0 & StayDir1 < Tip180 + 90 - 360)
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
                else if (StayDir1 > Tip180 & StayDir1 < Tip180 + 90)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception)
            {
                return false;
            }

        }

        /// <summary>
        /// Mirror of StayClock90: true when StayDir1 lies strictly between Tip180 - 90 and Tip180.
        /// </summary>
        private static bool StayAntiClock90(float Tip180, float StayDir1)
        {
            try
            {
                // An arc dipping below 0 wraps to the top of the circle. Example: Tip180 30 covers
                // 0 up to 30 and 300 up to 360, so 350 passes and 290 fails.
                if (Tip180 - 90 < 0)
                {
                    if (StayDir1 < Tip180 & StayDir1 >= 0 | StayDir1 < 360 & StayDir1 > Tip180 - 90 + 360)
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
                else if (StayDir1 < Tip180 & StayDir1 > Tip180 - 90)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
            catch (Exception)
            {
                return false;
            }

        }
    }

    [global::Microsoft.VisualBasic.CompilerServices.OptionText()]
    public class clsCSV2XLS
    {
        // Class to convert CSV files to Excel with some Data Tables thrown in
        // The only "Hard" piece of this is having your import delimiter. An import delimiter is basically what character you are using to tell the difference between two fields in a file.  
        // For example; John,Doe,Engineer,1223456.23 uses a comma as a delimiter
        // Tab is much more common which means "     " would be erased, and would actually start a new cell
        // So to avoid this issue, we use (,) as a default, assuming you will use something different
        // Example:declname = csv2xlsout.Convert(fileToWrite, xlsout);
        // FileToWrite has to be a full path with extension of its name
        // xlsout has to be a fullpath with the extension of the file
        public string Delimiter
        {
            get
            {
                return mDelimiter;
            }

            set
            {
                mDelimiter = value;
            }
        }

        /// <summary>
        /// A delimiter longer than one character is cut to its first character when Convert turns
        /// it into a char with Conversions.ToChar.
        /// </summary>
        internal string mDelimiter;
        public bool FirstRowHeaders
        {
            get
            {
                return mFirstRow;
            }

            set
            {
                mFirstRow = value;
            }
        }

        /// <summary>
        /// When true, Convert names the columns from the fields of the first line instead of
        /// generating Column1, Column2 and so on.
        /// </summary>
        internal bool mFirstRow;
        public bool SecondRowisType
        {
            get
            {
                return mSecondRow;
            }

            set
            {
                mSecondRow = value;
            }
        }

        internal bool mSecondRow;
        public clsCSV2XLS(bool FirstRowIsHeaders = false, bool SecondRowTypes = false)
        {
            mFirstRow = FirstRowIsHeaders;
            mSecondRow = SecondRowTypes;
            // Comma is the default; set Delimiter before calling Convert to split on another
            // character.
            mDelimiter = ",";
        }

        /// <summary>
        /// Builds the string table one row per line and returns the result of the DataTable
        /// overload. Any exception while reading or filling, such as a missing file or duplicate
        /// header names, is swallowed and the method returns false.
        /// </summary>
        public bool Convert(string csvin, string xlsout)
        {
            bool Convert = default;
            var dtable = new System.Data.DataTable();
            System.Data.DataRow dr;
            // Stream reader call our csv in
            System.IO.StreamReader srclecture;
            // Get our top line delimiter items
            int iTop;
            string lStrLn;
            string[] strarray;

            // Get our bottom line delimiter items
            string lStrLine;
            int BottomCntr;
            string[] sLine;
            int iBtm;
            try
            {
                srclecture = new System.IO.StreamReader(csvin);
                int icnt;
                int iCols;
                if (mFirstRow)
                {
                    lStrLn = srclecture.ReadLine();
                    // Splitting is plain: quotes are not recognized, so a delimiter inside a
                    // quoted field still starts a new column.
                    strarray = lStrLn.Split(Conversions.ToChar(mDelimiter));
                    iTop = strarray.Count() - 1;

                    for (icnt = 0; icnt <= iTop; icnt++)
                        dtable.Columns.Add(strarray[icnt], typeof(string));
                    // The reader is reopened so that ReadToEnd starts again from the beginning of
                    // the file.
                    srclecture.Close();
                    srclecture = new System.IO.StreamReader(csvin);
                    lStrLn = srclecture.ReadToEnd();
                    // Lines are separated only on CR LF; a file with bare LF line endings is
                    // treated as one long line.
                    strarray = Strings.Split(lStrLn, "\r\n", -1, CompareMethod.Text);
                    BottomCntr = 0;
                }
                else
                {
                    lStrLn = srclecture.ReadToEnd();
                    strarray = Strings.Split(lStrLn, "\r\n", -1, CompareMethod.Text);
                    iCols = 0;
                    // Without headers the column count is that of the widest line. Example: lines
                    // a,b and c,d,e give Column1 to Column3, and the first row leaves Column3 as
                    // DBNull.
                    foreach (string lStrLine_loopVariable in strarray)
                    {
                        lStrLine = lStrLine_loopVariable;
                        sLine = lStrLine.Split(Conversions.ToChar(mDelimiter));
                        if (sLine.Count() > iCols)
                            iCols = sLine.Count();
                    }

                    iTop = iCols - 1;
                    for (icnt = 0; icnt <= iTop; icnt++)
                        dtable.Columns.Add("Column" + (icnt + 1), typeof(string));
                    BottomCntr = 0;
                }

                srclecture.Close();
                // Rename our table
                dtable.TableName = "Table1";

                // Now loop through our lines, splitting them at the delimiter
                iBtm = strarray.Length - 1;
                var loopTo = iBtm;
                for (icnt = BottomCntr; icnt <= loopTo; icnt++)
                {
                    lStrLn = strarray[icnt];
                    sLine = lStrLn.Split(Conversions.ToChar(mDelimiter));
                    // String.Split returns at least one element, so an empty line, such as the one
                    // after a trailing CR LF, still adds a row with an empty first cell.
                    if (sLine.Count() > 0)
                    {
                        dr = dtable.NewRow();
                        int loopTo1 = sLine.Count() - 1;
                        // With headers, a line with more fields than the header has no column for
                        // the extras, so indexing throws and the whole conversion returns false.
                        for (iCols = 0; iCols <= loopTo1; iCols++)
                        {
                            dr[iCols] = sLine[iCols];
                        }

                        dtable.Rows.Add(dr);
                    }
                }

                // Now we call our Convert(System.Data.DataTable dtable, string xlsout) function to write it out.
                Convert = this.Convert(dtable, xlsout);
            }
            catch (Exception)
            {
            }

            return Convert;
        }

        /// <summary>
        /// Writes the table into Sheet1 of the workbook at xlsout through the ACE OLE DB provider
        /// in Excel 8.0 format, with column names in the first row (HDR=YES). Every column is
        /// created as VARCHAR(100) and every value is written as its ToString text. On failure it
        /// shows the exception message in a message box titled with the method name and returns
        /// false.
        /// </summary>
        public bool Convert(System.Data.DataTable dtable, string xlsout)
        {
            bool Convert = default;
            string Fileds = default;
            System.Data.OleDb.OleDbConnection conn = null;
            try
            {
                // Create the connection and open it
                conn = new System.Data.OleDb.OleDbConnection("Provider=Microsoft.ace.OLEDB.12.0;Data Source=" + xlsout + ";Extended Properties='Excel 8.0;HDR=YES;'");
                conn.Open();
                var cmd = new System.Data.OleDb.OleDbCommand();
                cmd.Connection = conn;

                try
                {
                    // Dropping first clears a Sheet1 left in an existing workbook; the error
                    // raised when no such sheet exists is ignored.
                    cmd.CommandText = "DROP TABLE " + "Sheet1" + ";";
                    cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {
                }

                // If we can drop this table for whatever reason then it doesn't exist 
                try
                {
                    // Write our create table statement
                    string createString;
                    createString = "CREATE TABLE " + "Sheet1" + " (";  // colname " & datatype
                    foreach (System.Data.DataColumn column in dtable.Columns)
                    {
                        // Fileds collects the same bracketed names in the same order, to serve as
                        // the column list of every INSERT.
                        createString = createString + QuoteName(column.ColumnName) + " VARCHAR(100),";
                        // add the Name, Type, and Size of each Column
                        Fileds = Fileds + QuoteName(column.ColumnName) + ",";
                    }

                    // Trims the trailing comma, so "([A] VARCHAR(100),[B] VARCHAR(100)," ends as
                    // "[B] VARCHAR(100)" before ");" closes it.
                    createString = createString.Substring(0, createString.Length - 1);
                    createString = createString + ");";
                    Fileds = Fileds.Substring(0, Fileds.Length - 1);
                    cmd.CommandText = createString;
                    cmd.ExecuteNonQuery();
                }
                catch (Exception)
                {
                    // If we can't create our table, then we have to clear it out (shouldn't happen)
                    cmd.CommandText = "DELETE FROM " + "Sheet1" + ";";
                    // Emptying the existing sheet keeps the inserts from landing after old rows;
                    // if this also fails, the outer handler reports the error.
                    cmd.ExecuteNonQuery();
                }

                int iROW, icol;
                var loopTo = dtable.Rows.Count - 1;
                for (iROW = 0; iROW <= loopTo; iROW++)
                {
                    // Start our append statement
                    string appendstr;
                    appendstr = "INSERT INTO " + "Sheet1" + " (" + Fileds + ") VALUES (";
                    // The same command object serves every row, so the previous row's parameters
                    // must be removed first.
                    cmd.Parameters.Clear();

                    // Write in our data
                    var loopTo1 = dtable.Columns.Count - 1;
                    for (icol = 0; icol <= loopTo1; icol++)
                    {
                        // For three columns the finished command is INSERT INTO Sheet1
                        // ([A],[B],[C]) VALUES (?,?,?);
                        appendstr = appendstr + "?,";
                        // OLE DB binds ? markers by position, so the @p names only label values
                        // and their order must match the columns. DBNull cells, such as those left
                        // by short CSV lines, become empty strings.
                        cmd.Parameters.AddWithValue("@p" + icol, dtable.Rows[iROW][icol].ToString());
                    }
                    // removes the comma at the end
                    appendstr = appendstr.Substring(0, appendstr.Length - 1);
                    appendstr = appendstr + ");";
                    cmd.CommandText = appendstr;
                    cmd.ExecuteNonQuery();
                }

                conn.Close();
                Convert = true;
            }
            catch (Exception ex10)
            {
                // conn is still null if the connection constructor threw, so it is checked before
                // closing.
                if (conn != null) conn.Close();
                Interaction.MsgBox(ex10.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name);
                Convert = false;
            }

            return Convert;
        }

        private static string QuoteName(string name)
        {
            // Brackets delimit the name and each ] inside is doubled so it cannot end the name
            // early, e.g. a]b becomes [a]]b].
            return "[" + name.Replace("]", "]]") + "]";
        }
    }

}
