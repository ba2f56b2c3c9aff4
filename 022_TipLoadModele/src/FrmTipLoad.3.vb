' Loads conductor and pole reference data and reads tipload project files into the shared table
' dt_Tip and the form's header controls. A file arrives by drag-drop, through the open dialog, or
' as a path argument. OpenTiploadFile picks a reader from the extension: an XML reader for .pnwx,
' or an INI reader for .pnw version 6.13 and later, which has two key layouts depending on its
' limitstate flag. Rows are matched to columns by name, so dt_Tip must already hold the table
' built by CreateDB before a file is opened. Option Compare Text makes the string comparisons
' case-insensitive, so ".PNWX" and "y" match like ".pnwx" and "Y".
Option Compare Text

Imports System.IO
Imports System.Xml
Imports PNWCommon
Imports PnWAPI.Structures
Imports PnWAPI


Partial Public Class frmTipLoad
    Inherits System.Windows.Forms.Form

    'Class used in frmLists
    'There must always be a copy of the cond data in the project to be resused in other utilities
    Public CondSource As New AutoCompleteStringCollection
    ''' <summary>
    ''' Replaced as a whole by LoadConds with whatever ExtractCondsInfoFromCollection returns.
    ''' </summary>
    Public CondsDB As New Collection
    ''' <summary>
    ''' Filled by LoadConds and keyed by pole code; a repeated code makes Collection.Add throw,
    ''' which ends the loop and makes LoadConds return False with only part of the poles added.
    ''' </summary>
    Public PolesDB As New Collection

    ''' <summary>
    ''' InitializeComponent must run first, because the MRU list is attached to
    ''' FileToolStripMenuItem, which it creates; any error is only shown in a message box and the
    ''' form is still built.
    ''' </summary>
    Public Sub New()
        Try
            InitializeComponent()
            m_MruList = New MruList(APP_NAME, FileToolStripMenuItem, 10)
            SetupForm()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "New")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the conductors info into a full collection
    ''' </summary>
    ''' <returns>True if succeeded</returns>
    Public Function LoadConds() As Boolean
        'Load the collection of conds in the file
        'No study at this point
        Dim row As DataRow
        ' This first instance is never filled, because each pass of the loop assigns a fresh
        ' instance.
        Dim aPole As New PnWAPI.clsPnWAPI.StructParameters

        Try
            CondsDB = modVarious.ExtractCondsInfoFromCollection()
            ' The result is set to True before the pole loop, so only an exception raised later
            ' can turn it back to False.
            LoadConds = True

            If PnWAPI.clsPnWAPI.PolesTableExists Then

                ' Each field is converted implicitly from the row's Object value; a DBNull or
                ' non-convertible cell throws and is caught below.
                For Each row In PnWAPI.clsPnWAPI.Poles_table.Rows

                    aPole = New PnWAPI.clsPnWAPI.StructParameters
                    aPole.code = row("code")
                    aPole.defHeight = row("defheight")
                    aPole.defLength = row("deflength")
                    aPole.defSunk1 = row("defsunk1")
                    aPole.diamAvLong = row("diamavlong")
                    aPole.geometry = row("geometry")
                    ' The transverse diameter is read only when geometry is False; elsewhere
                    ' geometry is copied into bRound, so it is skipped for poles treated as round.
                    If Not aPole.geometry Then aPole.diamAvTrans = row("diamavtrans")
                    PolesDB.Add(aPole, aPole.code)
                Next
            End If


        Catch ex As Exception
            ' Any failure, including a duplicate pole code, lands here; rows already added to
            ' PolesDB stay in the collection.
            LoadConds = False
            MsgBox("Error on Loadconds" & vbCrLf & ex.Message)
        End Try

    End Function
    Dim loadsect() As String = {"loading1", "loading2", "loading3", "loading4", "loading5", "loading6", "loading7"}

    ''' <summary>
    ''' Creates the Datatable (global dt_Tip)
    ''' </summary>
    Private Sub CreateDB()


        'Needs cond info to be loaded
        '---------------------------------------
        'Creates the datatable that will contain the values
        'the column are of different types.
        'include column is used to include or exclude record from calculations
        '----------------------------------------------
        Try
            ' The new empty table is discarded at once, because dt_Tip is then set to the table
            ' exposed by api.TipTable, whose columns drive every load below.
            dt_Tip = New DataTable

            dt_Tip = api.TipTable
        Catch ex As Exception
            MsgBox("Error:" & vbCrLf & ex.Message, MsgBoxStyle.Information, "Error creating datatable")
        End Try

    End Sub

    ''' <summary>
    ''' Only file drops get an effect; other data leaves the effect at None, so the form does not
    ''' accept the drop.
    ''' </summary>
    Private Sub frmtipload_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All

        End If
    End Sub
    ''' <summary>
    ''' Only the first dropped file is used, and only when its extension is pnwx or pnw.
    ''' </summary>
    Private Sub frmtipload_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim s() As String

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            s = e.Data.GetData(DataFormats.FileDrop)
            ' The text after the last dot is compared case-insensitively; a name with no dot gives
            ' LastIndexOf = -1, so the whole name is compared and fails.
            If s(0).Substring(s(0).LastIndexOf(".") + 1) = "pnwx" Or s(0).Substring(s(0).LastIndexOf(".") + 1) = "pnw" Then
                OpenTiploadFile(s(0))
            Else
                'Maybe an email passed on by outlook...
            End If

        End If
    End Sub

    ''' <summary>
    ''' With Mergeonly True, the rows of the file are appended to the current table, and the header
    ''' controls and MRU list stay untouched.
    ''' </summary>
    Public Sub OpenTiploadFile(Optional sFilename As String = "", Optional Mergeonly As Boolean = False)
        Dim ftypes As String
        Dim filetype As Short

        Dim sFile As String
        Dim s As String
        Dim s1 As String

        Dim conductor As String

        Dim i As Short, j As Short
        Dim k As Short
        Dim bUnopenable As Boolean

        Try
            If sFilename <> "" Then
                'Passed as argument
                sFile = sFilename
                ' This value is overwritten below when the extension is .pnwx or .pnw; a passed
                ' path with any other extension keeps filetype 1 and goes to the XML reader.
                filetype = 1
            Else
                With OpenFileDialog1
                    .Filter = "PnW 7 file (*.pnwx)|*.pnwx|PnW 6 file (*.pnw)|*.pnw"
                    .FileName = ""
                    .CheckFileExists = True
                    Select Case .ShowDialog()
                        Case Windows.Forms.DialogResult.OK
                            sFile = .FileName
                        Case Else
                            Exit Sub
                    End Select
                End With
            End If
            ' GetExtension keeps the leading dot, e.g. "job.PNW" gives ".PNW", which matches
            ' ".pnw" under Option Compare Text.
            ftypes = System.IO.Path.GetExtension(sFile)

            If ftypes = ".pnwx" Then
                filetype = 1
            ElseIf ftypes = ".pnw" Then
                filetype = 2
            End If

            If sFile <> "" Then
                ' A normal open wipes the existing rows and the form first; a merge keeps them so
                ' the new rows are added after them.
                If Not Mergeonly Then
                    dt_Tip.Rows.Clear()
                    Clear()
                End If
                ' Set for the whole load and reset only after the rows are accepted at the end.
                bJustClearing = True

                Dim row As DataRow
                Select Case filetype
                    Case 1
                        'Load file version7
                        Dim doc As New XmlDocument()
                        ' Malformed XML throws here and is reported by the outer handler.
                        doc.Load(sFile)

                        Dim Nodelist As XmlNodeList
                        Dim Node As XmlNode
                        Dim ctNode As XmlNode
                        Dim condNode As XmlNode
                        ' The root element must be tipload_project; any other document is refused
                        ' with a message and is not added to the MRU list.
                        Nodelist = doc.SelectNodes("/tipload_project")

                        If Nodelist.Count > 0 Then
                            For Each Node In Nodelist
                                If Not Mergeonly Then
                                    ' GetNamedItem returns Nothing for a missing attribute, so
                                    ' each unguarded attribute (title, poletype, length, sink, ht,
                                    ' diam, orient, the stay fields) is required, and a missing
                                    ' one aborts the load through the outer handler.
                                    s = Node.Attributes.GetNamedItem("title").Value
                                    txtID.Text = s
                                    s = Node.Attributes.GetNamedItem("poletype").Value
                                    Me.cmbPoles.Text = s
                                    ' A structure known to StructuresDB sets bRound from its
                                    ' geometry; an unknown one falls back to True so the file
                                    ' still loads.
                                    If PnWAPI.clsPnWAPI.StructuresDB.Contains(cmbPoles.Text) Then
                                        Dim apole As New PnWAPI.clsPnWAPI.StructParameters
                                        apole = PnWAPI.clsPnWAPI.StructuresDB(cmbPoles.Text)
                                        Me.bRound = apole.geometry
                                    Else
                                        Me.bRound = True 'By default
                                        'In case i am loading a file which pole in not in my cond file
                                    End If

                                    s = Node.Attributes.GetNamedItem("length").Value
                                    txtLength.Text = s
                                    s = Node.Attributes.GetNamedItem("sink").Value
                                    txtSunk.Text = s
                                    s = Node.Attributes.GetNamedItem("ht").Value
                                    txtHt.Text = s
                                    s = Node.Attributes.GetNamedItem("diam").Value
                                    txtAveDiam.Text = s
                                    s = Node.Attributes.GetNamedItem("orient").Value
                                    txtOrient.Text = s

                                    Try
                                        s = Node.Attributes.GetNamedItem("comment").Value
                                        txtComment.Text = s
                                    Catch ex As Exception
                                    End Try

                                    ' A file without a flex attribute gets "0" instead of failing.
                                    Try
                                        s = Node.Attributes.GetNamedItem("flex").Value
                                        txtFlex.Text = s
                                    Catch ex As NullReferenceException
                                        txtFlex.Text = "0"
                                    End Try
                                    s = Node.Attributes.GetNamedItem("stay1_dir").Value
                                    txtStDir.Text = s
                                    s = Node.Attributes.GetNamedItem("stay1_angle").Value
                                    txtStGnd.Text = s
                                    s = Node.Attributes.GetNamedItem("stay1_att_ht").Value
                                    txtStHt.Text = s
                                    s = Node.Attributes.GetNamedItem("stay1_checked").Value
                                    ' The attribute text is converted to Boolean, so it must read
                                    ' like "True" or "False"; other text throws and aborts the
                                    ' load.
                                    chkStay.Checked = s
                                    Try
                                        s = Node.Attributes.GetNamedItem("stay1_wire").Value
                                        cmbStay1.Text = s
                                    Catch ex As Exception
                                        cmbStay1.Text = ""
                                    End Try

                                    s = Node.Attributes.GetNamedItem("stay2_dir").Value
                                    txtStDir2.Text = s
                                    s = Node.Attributes.GetNamedItem("stay2_angle").Value
                                    txtStGnd2.Text = s
                                    s = Node.Attributes.GetNamedItem("stay2_att_ht").Value
                                    txtStHt2.Text = s
                                    s = Node.Attributes.GetNamedItem("stay2_checked").Value
                                    chkSt2.Checked = s

                                    Try
                                        s = Node.Attributes.GetNamedItem("stay2_wire").Value
                                        cmbStay2.Text = s
                                    Catch ex As Exception
                                        cmbStay2.Text = ""
                                    End Try
                                    ' The plant attributes share one Try: a missing one silently
                                    ' stops setting the remaining plant fields, while any other
                                    ' error is shown and loading goes on.
                                    Try
                                        s = Node.Attributes.GetNamedItem("plant_checked").Value
                                        chkPlant.Checked = s
                                        s = Node.Attributes.GetNamedItem("plant1").Value
                                        cmbPlant.Text = s
                                        s = Node.Attributes.GetNamedItem("plant_attht").Value
                                        txtPlantAtt.Text = s
                                        s = Node.Attributes.GetNamedItem("plant_dir").Value
                                        txtPlantDir.Text = s

                                        s = Node.Attributes.GetNamedItem("plant_checked2").Value
                                        chkPlant2.Checked = s
                                        s = Node.Attributes.GetNamedItem("plant2").Value
                                        cmbPlant2.Text = s
                                        s = Node.Attributes.GetNamedItem("plant_attht2").Value
                                        txtPlantAttHt2.Text = s
                                        s = Node.Attributes.GetNamedItem("plant_dir2").Value
                                        txtPlantDir2.Text = s


                                    Catch ex As NullReferenceException
                                    Catch ex As Exception
                                        MsgBox(ex.Message, vbInformation, "Load file")
                                    End Try
                                End If

                                ' Circuit rows are read even in merge mode; only "ccts" children
                                ' are used and other child elements are ignored.
                                For Each ctNode In Node.ChildNodes
                                    Select Case ctNode.Name
                                        Case "ccts"

                                            ' Each child of ccts becomes one new row, and each of
                                            ' its elements fills the column named after the
                                            ' element.
                                            For Each condNode In ctNode.ChildNodes
                                                row = dt_Tip.Rows.Add
                                                For k = 0 To condNode.ChildNodes.Count - 1
                                                    Debug.Print("name {0} value {1}", condNode.ChildNodes(k).Name, condNode.ChildNodes(k).InnerText)
                                                    ' XML names cannot hold spaces or "%", so the names
                                                    ' are mapped back: "Span_Length" becomes "Span
                                                    ' Length" and "CBL" becomes "%CBL". A name with no
                                                    ' matching column throws and stops the load, with
                                                    ' the rows added so far kept.
                                                    conductor = condNode.ChildNodes(k).Name
                                                    conductor = conductor.Replace("_", " ")
                                                    conductor = conductor.Replace("CBL", "%CBL")
                                                    row(conductor) = condNode.ChildNodes(k).InnerText
                                                Next
                                            Next

                                    End Select
                                Next

                            Next
                        Else
                            ' MsgBox the file is not a PNW 7 file
                            MsgBox("That is not a v7 tipload file", vbInformation, "Open tipload")
                            bUnopenable = True
                        End If
                        doc = Nothing

                    Case 2
                        'Load file
                        Dim inifile As New IniReader(sFile)
                        ' The version must read "major.minor", e.g. "6.15" gives 6 and 15 and is
                        ' accepted, while "6.9" or "7.0" is refused. A value without a dot makes
                        ' vers(1) throw, and because And does not short-circuit both parts are
                        ' always evaluated.
                        s1 = inifile.ReadString("general", "version")

                        Dim vers As String()
                        vers = s1.Split(".")

                        Dim bLimitSt As String
                        ' A missing limitstate key counts as "no", which selects the numbered-key
                        ' layout below.
                        bLimitSt = inifile.ReadString("general", "limitstate", "no")
                        If CShort(vers(0)) = 6 And CShort(vers(1)) >= 13 Then
                            GetCondFromv6(inifile, inifile.ReadString("general", "cond", "-1"))

                            If bLimitSt = "yes" Then
                                If Not Mergeonly Then
                                    txtID.Text = inifile.ReadString("misc", "1")
                                    txtHt.Text = inifile.ReadString("misc", "3")
                                    txtLength.Text = inifile.ReadString("misc", "2")
                                    txtSunk.Text = inifile.ReadString("misc", "4")
                                    txtAveDiam.Text = inifile.ReadString("misc", "5")
                                    Me.cmbPoles.Text = inifile.ReadString("misc", "struct")

                                End If
                                Dim num As Short
                                ' Key "7" of misc holds the number of tip records; the text is
                                ' converted implicitly to Short.
                                num = inifile.ReadString("misc", "7")

                                ' In this layout a record's keys are its two-digit number plus a
                                ' field name, e.g. record 3 uses "03Stay" and "03Include". A
                                ' record flagged as a stay fills the stay controls, so the last
                                ' stay record wins, instead of adding a row.
                                For i = 1 To num
                                    s1 = inifile.ReadString("tip", Format(i, "00") & "Stay")
                                    If s1 = "Y" Then
                                        If Not Mergeonly Then
                                            s1 = inifile.ReadString("tip", Format(i, "00") & "Include")
                                            If s1 = "Y" Then
                                                Me.chkStay.Checked = True
                                            Else
                                                Me.chkStay.Checked = False
                                            End If
                                            s1 = inifile.ReadString("tip", Format(i, "00") & "Angle")
                                            txtStDir.Text = s1
                                            s1 = inifile.ReadString("tip", Format(i, "00") & "Num Conductors")
                                            txtStGnd.Text = s1
                                            s1 = inifile.ReadString("tip", Format(i, "00") & "Attach Ht")
                                            txtStHt.Text = s1
                                        End If
                                    Else
                                        row = dt_Tip.Rows.Add

                                        ' Every column of dt_Tip is looked up as "NN" plus the
                                        ' column name, so the key names in the file must follow
                                        ' the column names.
                                        For j = 0 To dt_Tip.Columns.Count - 1
                                            s1 = inifile.ReadString("tip", Format(i, "00") & dt_Tip.Columns(j).ColumnName)
                                            Select Case dt_Tip.Columns(j).ColumnName
                                                Case "include"
                                                    If s1 = "Y" Then
                                                        row(j) = True
                                                    Else
                                                        row(j) = False
                                                    End If
                                                Case "iceperc"
                                                    ' The ice percentage is not read from the file and
                                                    ' is always set to 1.
                                                    row(j) = 1
                                                Case "sectlen"
                                                    ' A zero section length falls back to the row's span
                                                    ' length, which holds the file value only if that
                                                    ' column comes earlier in the column order; an empty
                                                    ' value makes the Double conversion throw.
                                                    If CType(s1, Double) = 0 Then s1 = row("span length")
                                                    row(j) = s1
                                                ' The tension type is forced to "%CBL", and its
                                                ' value comes from the record's "NN%CBL" key.
                                                Case "tenstype"
                                                    row("tenstype") = "%CBL"
                                                    row("tensvalue") = inifile.ReadString("tip", Format(i, "00") & "%CBL")
                                                Case Else
                                                    ' A value that does not fit its column is skipped,
                                                    ' and the column keeps its default.
                                                    Try
                                                        row(j) = s1
                                                    Catch ex As Exception
                                                    End Try
                                            End Select
                                        Next

                                    End If


                                Next
                            ElseIf bLimitSt = "no" Then
                                If Not Mergeonly Then
                                    txtID.Text = inifile.ReadString("misc", "1")
                                    txtHt.Text = inifile.ReadString("misc", "3")
                                    txtLength.Text = inifile.ReadString("misc", "2")
                                    txtSunk.Text = inifile.ReadString("misc", "4")
                                    txtAveDiam.Text = inifile.ReadString("misc", "5")
                                    Me.cmbPoles.Text = inifile.ReadString("misc", "struct")

                                End If

                                Dim num As Short

                                num = inifile.ReadString("misc", "7")


                                ' Maps a column name to its offset inside a 33-key record;
                                ' Collection keys ignore case, so a column named "span length"
                                ' still finds "Span Length".
                                Dim dic_conds As New Collection
                                dic_conds.Add(4, "Circuit ID")
                                dic_conds.Add(5, "Angle")
                                dic_conds.Add(7, "Conductor")
                                dic_conds.Add(8, "Num Conductors")
                                dic_conds.Add(9, "Attach Ht")
                                dic_conds.Add(11, "Span Length")
                                dic_conds.Add(14, "MES")
                                dic_conds.Add(29, "vertical")

                                ' Record i uses keys i*33 + offset, e.g. for i = 2 key "72" is the
                                ' stay flag, "67" the include flag and "71" the angle.
                                For i = 0 To num - 1

                                    s1 = inifile.ReadString("tip", (i * 33 + 6).ToString)
                                    If s1 = "Y" Then
                                        If Not Mergeonly Then
                                            s1 = inifile.ReadString("tip", (i * 33 + 1).ToString)
                                            If s1 = "Y" Then
                                                Me.chkStay.Checked = True
                                            Else
                                                Me.chkStay.Checked = False
                                            End If
                                            s1 = inifile.ReadString("tip", (i * 33 + 5).ToString)
                                            txtStDir.Text = s1
                                            s1 = inifile.ReadString("tip", (i * 33 + 8).ToString)
                                            txtStGnd.Text = s1
                                            s1 = inifile.ReadString("tip", (i * 33 + 9).ToString)
                                            txtStHt.Text = s1
                                        End If
                                    Else
                                        row = dt_Tip.Rows.Add

                                        For j = 0 To dt_Tip.Columns.Count - 1

                                            If dic_conds.Contains(dt_Tip.Columns(j).ColumnName) Then
                                                ' The offset comes from dic_conds, e.g. "Attach Ht"
                                                ' on record 1 reads key 33 + 9 = "42".
                                                s1 = inifile.ReadString("tip", ((i * 33) + dic_conds(dt_Tip.Columns(j).ColumnName)).ToString)
                                                row(j) = s1
                                            Else
                                                Select Case dt_Tip.Columns(j).ColumnName
                                                    Case "include"
                                                        s1 = inifile.ReadString("tip", (i * 33 + 1).ToString)
                                                        If s1 = "Y" Then
                                                            row(j) = True
                                                        Else
                                                            row(j) = False
                                                        End If
                                                    Case "iceperc"
                                                        row(j) = 1
                                                    Case "sectlen"
                                                        ' Section length always copies span length here,
                                                        ' with the same dependence on span length being
                                                        ' filled earlier in the column loop.
                                                        row(j) = row("span length")
                                                    Case "tenstype"
                                                        row("tenstype") = "%CBL"
                                                        ' The tension value sits at offset 18 of the record,
                                                        ' and its type is fixed to %CBL as in the other
                                                        ' layout.
                                                        row("tensvalue") = inifile.ReadString("tip", (i * 33 + 18).ToString)
                                                End Select

                                            End If
                                        Next
                                    End If
                                Next

                            Else
                                ' Any limitstate value other than "yes" or "no" is refused.
                                MsgBox("This file cannot be opened", vbInformation, "Tipload")
                                bUnopenable = True
                            End If

                        Else
                            MsgBox("This file cannot be opened", vbInformation, "Tipload")
                            bUnopenable = True
                        End If

                End Select
                ' Only a normal open that was not refused enters the MRU list; merges never do.
                If Not Mergeonly And Not bUnopenable Then m_MruList.Add(sFile)
                ' Marks every loaded row as unchanged, so only edits made after the load show as
                ' pending changes.
                dt_Tip.AcceptChanges()
                bJustClearing = False
            End If
        Catch ex As Exception
            ' Reports the last record index, column and raw value reached; on the XML path these
            ' stay at their initial values, so they only locate faults in the INI layouts.
            MsgBox("Error in Load" & vbCrLf & ex.Message & vbCrLf & "record " & i & vbCrLf & "column " & dt_Tip.Columns(j).ColumnName & vbCrLf & "s1=" & s1, MsgBoxStyle.Critical, "Load file")

        End Try

    End Sub
End Class
