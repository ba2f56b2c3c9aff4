' Form for editing a list of attachment-point coordinates in a two-column grid. The caller sets
' ConstrCode, aString and IsUnlocked before showing it. Load splits aString at "^" into an X list
' and a Y list, each separated by ";", and fills the grid one row per pair. Save rebuilds that
' same format from the grid into ReturnValue, but only while IsUnlocked is set. Cancel returns the
' original aString unchanged.
Option Compare Text

Public Class frmConstructions
    Public ConstrCode As String
    Public aString As String
    Private Const Sep As String = ";"
    Public IsUnlocked As Boolean
    Private mReturn As String
    Private api As clsPnWAPI

    ' Properties
    Public Property ReturnValue As String
        Get
            ReturnValue = mReturn
        End Get
        Set(value As String)
            mReturn = value
        End Set
    End Property

    ' Events
    Private Sub frmConstructions_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            With Me.dgv1
                'Contains bolt coordinates
                .Columns.Add("x", "X coord")
                .Columns.Add("y", "Y coord")
                .AllowUserToAddRows = True
            End With

            Me.lblNum.Text = "Number of attachment points: 0"

            ' ConstrCode must be set before the form loads. An empty code skips loading, so the
            ' grid starts blank.
            If ConstrCode.Length > 0 Then
                'Load the constructions

                Dim MegaSep() As String = Me.aString.Split("^")

                ' aString must contain "^", or reading MegaSep(1) throws and the error goes to the
                ' message box. For example, "1;2^4;5" fills the rows (1,4) and (2,5).
                Dim xString As String = MegaSep(0)
                Dim yString As String = MegaSep(1)

                If xString.Length > 0 AndAlso yString.Length > 0 Then
                    Dim xCoords() As String = xString.Split(Sep)
                    Dim yCoords() As String = yString.Split(Sep)

                    ' Rows are paired by index, so the Y list needs at least as many entries as
                    ' the X list.
                    For a As Int16 = 0 To xCoords.Length - 1
                        Me.dgv1.Rows.Add(xCoords(a), yCoords(a))
                    Next

                    Me.lblNum.Text = "Number of attachment points: " & xCoords.Length.ToString
                Else
                    Me.lblNum.Text = "Number of attachment points: 0"
                End If

                ' The form is shown before drawing because DrawImage paints straight onto Panel1
                ' through CreateGraphics. That painting is not redrawn when the panel repaints.
                Me.Show()
                DrawImage()
            End If

            SetFonts(Me)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Load")
        End Try
    End Sub

    Private Sub SetFonts(Parental As Object)
        ' Containers are searched recursively. Every other control keeps its font size but
        ' switches to the message-box font family. Controls without a Font property throw, and
        ' those errors are ignored.
        For Each Child As Object In Parental.Controls
            If TypeOf Child Is GroupBox Or TypeOf Child Is Panel Or TypeOf Child Is TabControl Then
                SetFonts(Child)
            Else
                Try

                    Dim SizeToUse As Single = Child.font.size
                    Child.font = New Font(System.Drawing.SystemFonts.MessageBoxFont.FontFamily.Name, SizeToUse)
                Catch ex As Exception

                End Try
            End If
        Next
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Handing back the input keeps the caller's stored value as it was.
        mReturn = Me.aString
        Me.Close()
    End Sub

    Private Sub DrawImage()
        Try
            Using p As Pen = New Pen(Brushes.Red, 2), g As Graphics = Me.Panel1.CreateGraphics
                Dim w As Int16 = Me.Panel1.Width
                'Draw the bolt
                g.FillEllipse(Brushes.Azure, (w \ 2) - 20, (w \ 2) - 20, 40, 40)

                g.DrawLine(p, 10, 20, 60, 111)

            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Draw image")
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            If IsUnlocked Then
                Dim sXString, sYString As String

                For a As Int16 = 0 To Me.dgv1.Rows.Count - 1

                    ' The grid's empty new-entry row has Nothing in its cells, so the inner check
                    ' skips it.
                    If Not IsDBNull(dgv1(0, a).Value) AndAlso Not IsDBNull(dgv1(1, a).Value) Then
                        'There is a value here
                        If Not IsNothing(dgv1(0, a).Value) AndAlso Not IsNothing(dgv1(1, a).Value) Then
                            sXString = sXString & dgv1(0, a).Value & Sep
                            sYString = sYString & dgv1(1, a).Value & Sep
                        End If
                    End If

                Next

                ' Both strings gain entries together, so one check covers both. Removing the
                ' trailing ";" turns "1;2;" into "1;2".
                If Not String.IsNullOrEmpty(sXString) Then
                    sXString = sXString.Substring(0, sXString.Length - 1)
                    sYString = sYString.Substring(0, sYString.Length - 1)
                End If

                ' With no rows saved, the result is just "^", which Load reads back as an empty
                ' list.
                mReturn = sXString & "^" & sYString

                Me.Close()
            Else
                MsgBox("You need to unlock the database for editing first", MsgBoxStyle.Information, "Constructions")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, "Save")
        End Try
    End Sub

End Class
