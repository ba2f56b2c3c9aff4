' Keeps the program's XML database file at clsPnWAPI.PnWDB in step with edits. The import,
' conductor and pole routines each read the whole file into a fresh DataSet, change one table and
' pass it to SaveTablestoXML, which writes the file back. The add routines then call
' ClearCollections and LoadDBs to rebuild the in-memory lists, while the import only tells the
' user to restart. A read-only scan collects working-set names, TipTable builds an empty grid
' schema, and loadsByWindAngle is a value type of force components with a Clear reset. Option
' Compare Text makes the = string tests below case-insensitive, so "YES" matches, and so does a
' code that differs only in case.
Option Compare Text

Imports System.Xml
Imports PnWCommon2

Public Module CommonDataTables
    ''' <summary>
    ''' Builds a fresh, empty table with 14 typed columns on each call; new DataColumn objects are
    ''' made every time because a column can belong to only one table.
    ''' </summary>
    Public Function TipTable() As DataTable
        ' An upper bound of 13 gives 14 slots, indices 0 to 13, and all of them are filled below.
        Dim columns As DataColumn() = New DataColumn(13) {}
        columns(0) = New DataColumn("Include", GetType(Boolean))
        columns(1) = New DataColumn("Circuit ID", GetType(String))
        columns(2) = New DataColumn("Angle", GetType(Single))
        columns(3) = New DataColumn("Conductor", GetType(String))
        columns(4) = New DataColumn("Num Conductors", GetType(Single))
        columns(5) = New DataColumn("Attach Ht", GetType(Single))
        columns(6) = New DataColumn("Span Length", GetType(Single))
        columns(7) = New DataColumn("MES", GetType(Single))
        columns(8) = New DataColumn("vertical", GetType(Single))
        columns(9) = New DataColumn("strsect", GetType(String))
        columns(10) = New DataColumn("sectlen", GetType(Single))
        columns(11) = New DataColumn("iceperc", GetType(Single))
        columns(12) = New DataColumn("tenstype", GetType(String))
        columns(13) = New DataColumn("tensvalue", GetType(Single))
        Dim rtn As New DataTable
        Dim col As DataColumn
        For Each col In columns
            rtn.Columns.Add(col)
        Next
        Return rtn
    End Function


    ''' <summary>
    ''' Reads an INI-style settings file and adds each pole type it lists to structures1, asking the
    ''' user whether to replace each duplicate code, then saves the whole database and reports
    ''' counts. Any exception, including a non-numeric structures count, ends the import in the
    ''' outer handler before anything is saved.
    ''' </summary>
    Public Sub mImporttoDatabase(ByVal aFile As String)
        Dim imp As Int16
        Dim repl As Int16
        Dim ds0 As New DataSet

        Try

            Dim mNewRecord As DataRow
            Dim importOK As Boolean
            Dim mReader As IniReader = New IniReader(aFile)
            ' Only files whose general/type reads settingsFile are processed; anything else shows
            ' a message and changes nothing.
            If mReader.ReadString("general", "type") = "settingsFile" Then
                Using levelRec As XmlReader = XmlReader.Create(clsPnWAPI.PnWDB, New XmlReaderSettings())
                    ds0.ReadXml(levelRec)
                    levelRec.Close()
                End Using
                ' CShort throws on text that is not a number; a count of 0 or less skips the loop,
                ' but the database is still rewritten below.
                Dim structureCount As Int16 = CShort(mReader.ReadString("general", "structures"))
                If structureCount > 0 Then
                    imp = 0
                    repl = 0
                    ' Each structure owns 32 consecutive keys in the structures section: key =
                    ' s1*32 + s2, so structure 0 uses keys 1 to 32, and structure 2, field 5 reads
                    ' key 69. The sum is Int16 arithmetic, so with more than 1023 structures it
                    ' overflows and the outer handler ends the import.
                    For s1 As Int16 = 0 To structureCount - 1
                        mNewRecord = ds0.Tables("structures1").NewRow
                        ' Reset for each structure; it is cleared only when the user declines to
                        ' replace a duplicate code.
                        importOK = True
                        For s2 As Int16 = 1 To 32
                            ' A missing key returns the empty default, which then flows into the
                            ' field rules below.
                            Dim s As String = mReader.ReadString("structures", CStr(s1 * 32 + s2), "")
                            Debug.Print("k {0} s1 {1}", s2, s)
                            Select Case s2
                                Case 23
                                    ' The value is comma-separated: the first item goes to
                                    ' limitnowind, the second to limitwind1 and the third to the
                                    ' remaining three. A short or non-numeric list throws partway,
                                    ' keeping the columns already set and leaving the rest at
                                    ' their defaults.
                                    Try
                                        Dim loads() As String = s.Split(","c)
                                        mNewRecord("limitnowind") = CSng(loads(0))
                                        mNewRecord("limitwind1") = CSng(loads(1))
                                        mNewRecord("limitwind2") = CSng(loads(2))
                                        mNewRecord("limitultimate") = CSng(loads(2))
                                        mNewRecord("limitlong") = CSng(loads(2))
                                    Catch ex As Exception

                                    End Try
                                Case 24
                                    ' Only the third comma item is used; errors are printed to the
                                    ' debug output and otherwise ignored.
                                    Try
                                        Dim loads() As String = s.Split(","c)
                                        mNewRecord("limitultimatetrans") = CSng(loads(2))
                                    Catch ex As Exception
                                        Debug.Print(ex.Message)
                                    End Try
                                Case 25
                                    Try
                                        Dim loads() As String = s.Split(","c)
                                        mNewRecord("limitdownult") = CSng(loads(2))
                                    Catch ex As Exception

                                    End Try
                                Case 32
                                    ' Exactly "1" stores False, and any other text, including an
                                    ' empty missing value, stores True.
                                    If s = "1" Then
                                        mNewRecord("geometry") = False
                                    Else
                                        mNewRecord("geometry") = True
                                    End If
                                Case 29
                                    ' Anything other than y or yes, including a missing value,
                                    ' stores False.
                                    If s = "y" Or s = "yes" Then
                                        mNewRecord("favourite") = True
                                    Else
                                        mNewRecord("favourite") = False
                                    End If
                                Case 28
                                    mNewRecord("remarks") = s
                                Case 30
                                    mNewRecord("setName") = s
                                Case 31
                                    mNewRecord("maxDevAngle") = s
                                ' Fields 2 to 22 go by position to column indices 1 to 21, so
                                ' these keys depend on the column order of structures1; field 1
                                ' fills index 0 below.
                                Case 2 To 22
                                    mNewRecord(s2 - 1) = s
                                ' Fields 26 and 27 are read but not stored.
                                Case 26
                                Case 27
                                ' Field 1 is the pole code and is read first, so a duplicate is
                                ' found before any other column is filled.
                                Case 1
                                    Debug.Print("code " & s)
                                    ' Doubling single quotes stops a code that contains a quote
                                    ' from ending the filter's string literal early.
                                    Dim sQuery As String = "code='" & Replace(s, "'", "''") & "'"
                                    Dim cnt As DataRow() = ds0.Tables("structures1").Select(sQuery)
                                    Dim nrec As Integer = cnt.Count
                                    If nrec > 0 Then
                                        Select Case MsgBox("Pole type " & s & " is already in the database." & vbCrLf & "Do you want to replace it?", vbYesNo, "Import")
                                            Case vbYes
                                                ' Removes only the first row whose code matches;
                                                ' Exit For follows at once because the Rows
                                                ' collection changed during the enumeration.
                                                For Each dr As DataRow In ds0.Tables("structures1").Rows
                                                    If dr.Item("code") = s Then
                                                        ds0.Tables("structures1").Rows.Remove(dr)
                                                        Exit For
                                                    End If
                                                Next
                                                ' imp is lowered here because the Rows.Add below
                                                ' raises it again, so a replacement counts as zero
                                                ' added and one replaced.
                                                repl = repl + 1
                                                imp = imp - 1
                                                Exit Select
                                            ' Declining abandons this structure: Exit For leaves
                                            ' the 32-field loop, importOK stays False, and the
                                            ' next structure is read.
                                            Case vbNo
                                                importOK = False
                                                Exit For
                                        End Select
                                    End If
                                    ' Reached after a Yes or when the code is new.
                                    mNewRecord(s2 - 1) = s

                            End Select
                        Next
                        If importOK Then
                            ' The row is added only after all 32 fields are set, so a declined
                            ' structure leaves no partial row.
                            ds0.Tables("structures1").Rows.Add(mNewRecord)
                            imp = imp + 1
                        End If
                    Next
                End If
                ' Writes the whole dataset, including every unchanged table, back over the
                ' database file.
                SaveTablestoXML(ds0, "")
                MsgBox("Import completed" & vbCrLf & imp.ToString & " records added" & vbCrLf & repl.ToString & " records replaced", vbInformation, "Import")

                MsgBox("Data has been saved. You will need to restart the program" & vbCrLf & "in order to use the updated data", vbInformation, "Databases")
            Else
                MsgBox("That is not an import file", vbInformation, "Import")
            End If

        Catch ex As Exception
            MsgBox("Error importing" & vbCrLf & ex.Message, vbCritical, "Databases")

        End Try

    End Sub

    ''' <summary>
    ''' Writes ds0 over the database file with its schema, first stamping an info table with the
    ''' save time. A copy of the current file sits under a temporary .xml name during the write and
    ''' is deleted once the write succeeds. On an exception the copy stays, and a message is shown
    ''' instead of rethrowing, so callers carry on as if the save had worked.
    ''' </summary>
    Public Sub SaveTablestoXML(ds0 As DataSet, Optional USfilename As String = "")
        Try
            Dim filename As String
            Dim tempName As String
            ' GetTempFileName creates an empty file; only its name is kept, with .xml appended,
            ' and the created file is removed.
            tempName = System.IO.Path.GetTempFileName()
            filename = tempName & ".xml"
            IO.File.Delete(tempName)
            IO.File.Copy(clsPnWAPI.PnWDB, filename)
            Dim tInfo As New DataTable
            ' The info table holds exactly one row after each save. An existing table is emptied;
            ' a missing one is created with a single string column, lastsaved, so Now is stored as
            ' text.
            If ds0.Tables.Contains("info") Then
                tInfo = ds0.Tables("info")
                tInfo.Rows.Clear()
            Else
                tInfo.TableName = "info"
                Dim col As New DataColumn
                col.ColumnName = "lastsaved"
                tInfo.Columns.Add(col)
                ds0.Tables.Add(tInfo)
            End If

            Dim rowIn As DataRow
            rowIn = tInfo.NewRow
            rowIn("lastsaved") = Now
            tInfo.Rows.Add(rowIn)

            ' In this mode, when USfilename is given, ds0 must contain wirefiles and USfilename
            ' must name an existing file.
            ' The table is then removed from the caller's dataset and written to its own file.
            If clsPnWAPI.StressStrain AndAlso USfilename <> "" Then
                ' Keeps the name of the database copy so it can be deleted after both files are
                ' written; filename is then reused for a copy of the conductor file.
                Dim dbBackup As String = filename
                tempName = System.IO.Path.GetTempFileName()
                filename = tempName & ".xml"
                IO.File.Delete(tempName)
                IO.File.Copy(USfilename, filename)
                Dim tWireFiles As New DataTable
                tWireFiles = ds0.Tables("wirefiles").Copy
                ' The copy is renamed conductors, so that is the table name written into
                ' USfilename.
                tWireFiles.TableName = "conductors"
                ds0.Tables.Remove("wirefiles")
                ds0.WriteXml(clsPnWAPI.PnWDB, XmlWriteMode.WriteSchema)
                tWireFiles.WriteXml(USfilename, XmlWriteMode.WriteSchema)
                IO.File.Delete(dbBackup)
                IO.File.Delete(filename)
            Else
                ' Every call in this module passes an empty USfilename, so they all take this
                ' branch.
                ds0.WriteXml(clsPnWAPI.PnWDB, XmlWriteMode.WriteSchema)
                IO.File.Delete(filename)
            End If

        Catch ex As Exception
            MsgBox("Error in DB save" & vbCrLf & ex.Message, vbInformation, "DB")

        End Try
    End Sub


    ''' <summary>
    ''' Builds a string of lenStr characters picked at random from glyph. The length test runs after
    ''' each append, so lenStr must be 1 or more; with 0 or a negative value the length never
    ''' matches and the loop does not end.
    ''' </summary>
    Private Function GenerateRandomString(Optional lenStr As Int32 = 20, Optional upper As Boolean = False) As String
        Dim rnd As New Random()
        Dim glyph As String = "abcdefghighlmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
        Dim randomChars As Char() = glyph.ToCharArray()
        Dim outStr As New Text.StringBuilder
        Do
            outStr.Append(randomChars(rnd.Next(0, randomChars.Length)))
        Loop While outStr.Length <> lenStr
        Debug.WriteLine(outStr.Length)
        Return outStr.ToString
    End Function

    ''' <summary>
    ''' Appends one conductor row to the conduct table from a 1-based Collection whose items map by
    ''' position to columns 0, 1, 2 and on, then saves and rebuilds the in-memory lists. More items
    ''' than columns, or a value the column type rejects, throws before the save, so nothing is
    ''' written.
    ''' </summary>
    Public Sub mAddCond2DB(ByVal cCond As Collection)
        Dim ds0 As New DataSet
        Try
            Using levelRec As XmlReader = XmlReader.Create(clsPnWAPI.PnWDB, New XmlReaderSettings())
                ds0.ReadXml(levelRec)
                levelRec.Close()
            End Using
            Dim table As DataTable = ds0.Tables("conduct")
            Dim newrow As DataRow = table.NewRow()
            For i As Int16 = 1 To cCond.Count
                newrow.Item(i - 1) = cCond.Item(i)
            Next
            ' Set after the positional copy, so these two columns always end up False and 1,
            ' whatever the collection held there.
            newrow.Item("bundled") = False
            newrow.Item("drag") = 1
            table.Rows.Add(newrow)
            table = Nothing
            SaveTablestoXML(ds0, "")
            ' Runs even when the save showed an error, since SaveTablestoXML reports failures
            ' itself and does not rethrow.
            ClearCollections()
            LoadDBs()
        Catch ex As Exception
            MsgBox("Error in adding conductor" & vbCrLf & ex.Message, vbInformation, "API")
        End Try

    End Sub

    ''' <summary>
    ''' Each key must be a column name of structures1. An unknown key throws, and the function
    ''' returns False without saving. Not permanent, the pole joins the collections only, for this
    ''' run of the program, and the file is not written.
    ''' </summary>
    Public Function mAddPole2DB(ByVal aPole As Dictionary(Of String, String), Optional ByVal permanent As Boolean = True) As Boolean
        Dim ds0 As New DataSet
        Try
            Using levelRec As XmlReader = XmlReader.Create(clsPnWAPI.PnWDB, New XmlReaderSettings())
                ds0.ReadXml(levelRec)
            End Using
            Dim table As DataTable = ds0.Tables("structures1")
            Dim newrow As DataRow = table.NewRow()
            For Each kvp As KeyValuePair(Of String, String) In aPole
                ' Values are strings; DataRow converts each one to its column type, and text the
                ' type rejects throws just as an unknown key does.
                newrow.Item(kvp.Key) = kvp.Value
            Next
            table.Rows.Add(newrow)
            table = Nothing
            If permanent Then SaveTablestoXML(ds0, "")
            ClearCollections()
            LoadDBs(If(permanent, Nothing, ds0))
            Return True
        Catch ex As Exception
            MsgBox("Error in adding pole type" & vbCrLf & ex.Message, vbInformation, "API")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Collects the distinct non-blank set names found in any database table that has a setname
    ''' column. It returns an empty list when none are found and Nothing if reading fails, so
    ''' callers must check for both. Example: the values "A ", "A", "0" and DBNull spread over two
    ''' tables give just A.
    ''' </summary>
    Friend Function mWorkingSetList() As List(Of String)

        Try
            Dim ds0 As New DataSet
            Dim tSet As DataTable
            Dim newRow As DataRow
            Dim rtn As New List(Of String)
            Dim vSetName As String
            Using levelRec As XmlReader = XmlReader.Create(clsPnWAPI.PnWDB, New XmlReaderSettings())
                ds0.ReadXml(levelRec)
            End Using
            Dim dv As New DataView
            For Each tbl As DataTable In ds0.Tables
                If tbl.Columns.Contains("setname") Then
                    dv.Table = tbl
                    ' ToTable with distinct set to True removes duplicates within one table;
                    ' rtn.Contains removes those across tables and compares exactly, unlike the
                    ' Option Compare Text = tests.
                    tSet = dv.ToTable(True, "setname")
                    For Each newRow In tSet.Rows
                        If Not IsDBNull(newRow.Item("setname")) Then
                            vSetName = newRow.Item("setname").ToString.Trim
                            ' A set name of 0 is treated like a blank and skipped.
                            If vSetName <> "" And vSetName <> "0" Then
                                If Not rtn.Contains(vSetName) Then
                                    rtn.Add(vSetName)
                                End If
                            End If
                        End If
                    Next

                End If
            Next
            Return rtn

        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Holds force components for each wind angle, as x and y pairs in newtons where marked, plus
    ''' downloads and an overtension flag. Because it is a Structure, it is copied on assignment, so
    ''' Clear on a copy leaves the original untouched.
    ''' </summary>
    Public Structure loadsByWindAngle

        Dim xForce, yForce As Single 'N
        Dim xForceWOStay, yForceWOStay As Single 'N force on the end without the stay
        Dim xWindOnStructure, yWindOnStructure As Single  'N
        Dim xWindOnStructureCust, yWindOnStructureCust As Single  'N
        Dim xWindOnStructureMaint, yWindOnStructureMaint As Single  'N
        Dim xPlantLoad_MWL, yPlantLoad_MWL As Single 'N
        Dim xPlantLoad_maint, yPlantLoad_maint As Single 'N
        Dim xPlantLoad_cust, yPlantLoad_cust As Single 'N
        Dim xPlantLoad, yPlantLoad As Single 'N
        Dim resultantAngle As Single 'degree
        Dim download As Single
        Dim downloadCond_MWL As Single
        Dim downloadCond_maint As Single
        Dim downloadCond_cust As Single
        Dim downloadCond As Single
        Dim xStayLoad, yStayLoad As Single 'N
        Dim xCondLoad, yCondLoad As Single 'N
        Dim xCrossArmLoad_MWL, yCrossArmLoad_MWL As Single 'N
        Dim xCrossArmLoad, yCrossArmLoad As Single 'N
        Dim xInsulatorLoad, yInsulatorLoad As Single 'N
        Dim xDeadWtVertPole, yDeadWtVertPole As Single 'N
        Dim xDeadWtVertCond, yDeadWtVertCond As Single 'N
        Dim xBrokenCondLoad, yBrokenCondLoad As Single 'N
        Dim xMaintLoad, yMaintLoad As Single 'N
        Dim xWindSpan_MWL, yWindSpan_MWL As Single 'N
        Dim xWindSpan_Cust, yWindSpan_Cust As Single 'N
        Dim xWindSpan, yWindSpan As Single  'N
        Dim xWindSpanMaint, yWindSpanMaint As Single  'N

        Dim xFtMWL, yFtMWL As Single 'N
        Dim xFtCust, yFtCust As Single 'N
        Dim yFt As Single 'N
        Dim xFt As Single 'N
        Dim xMWL1, xMWL2 As Single 'N
        Dim yMWL1, yMWL2 As Single 'N
        Dim xFCL As Single 'N
        Dim yFCL As Single 'N
        Dim xMWL1stayed As Single 'N
        Dim yMWL1stayed As Single 'N
        Dim xFb As Single 'N
        Dim yFb As Single 'N
        Dim Gc, Gs As Single 'N
        Dim xFtmaint As Single 'N
        Dim yFtmaint As Single 'N
        Dim downloadMaint As Single 'N
        Dim bOvertension As Boolean
        Dim OverTensioned As Collection

        ''' <summary>
        ''' Zeroes every Single field and sets bOvertension to False; OverTensioned is the only
        ''' field left as it is.
        ''' </summary>
        Public Sub Clear()

            xForce = 0 : yForce = 0
            xForceWOStay = 0 : yForceWOStay = 0
            xWindOnStructure = 0 : yWindOnStructure = 0
            xWindOnStructureCust = 0 : yWindOnStructureCust = 0
            xWindOnStructureMaint = 0 : yWindOnStructureMaint = 0
            xPlantLoad_MWL = 0 : yPlantLoad_MWL = 0
            xPlantLoad_maint = 0 : yPlantLoad_maint = 0
            xPlantLoad_cust = 0 : yPlantLoad_cust = 0
            xPlantLoad = 0 : yPlantLoad = 0
            resultantAngle = 0
            download = 0
            downloadCond_MWL = 0
            downloadCond_maint = 0
            downloadCond_cust = 0
            downloadCond = 0
            xStayLoad = 0 : yStayLoad = 0
            xCondLoad = 0 : yCondLoad = 0
            xCrossArmLoad_MWL = 0 : yCrossArmLoad_MWL = 0
            xCrossArmLoad = 0 : yCrossArmLoad = 0
            xInsulatorLoad = 0 : yInsulatorLoad = 0
            xDeadWtVertPole = 0 : yDeadWtVertPole = 0
            xDeadWtVertCond = 0 : yDeadWtVertCond = 0
            xBrokenCondLoad = 0 : yBrokenCondLoad = 0
            xMaintLoad = 0 : yMaintLoad = 0
            xWindSpan_MWL = 0 : yWindSpan_MWL = 0
            xWindSpan_Cust = 0 : yWindSpan_Cust = 0
            xWindSpan = 0 : yWindSpan = 0
            xWindSpanMaint = 0 : yWindSpanMaint = 0

            xFtMWL = 0 : yFtMWL = 0
            xFtCust = 0 : yFtCust = 0
            yFt = 0
            xFt = 0
            xMWL1 = 0 : xMWL2 = 0
            yMWL1 = 0 : yMWL2 = 0
            xFCL = 0
            yFCL = 0
            xMWL1stayed = 0
            yMWL1stayed = 0
            xFb = 0
            yFb = 0
            Gc = 0 : Gs = 0
            xFtmaint = 0
            yFtmaint = 0
            downloadMaint = 0
            bOvertension = False

        End Sub

    End Structure

End Module
