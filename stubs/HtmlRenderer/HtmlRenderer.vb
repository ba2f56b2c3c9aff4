' Stand-in for the HTML renderer's WinForms controls HtmlPanel, HtmlLabel and HtmlToolTip (their
' package is not served; only the core library is). Plain controls that keep the properties the
' designers set and show the text they are given: tags become plain lines, table cells become
' columns, entities are decoded. Text returns what was set.
Imports System.Text.RegularExpressions

''' <summary>Turns the small HTML the forms write into lines of cells.</summary>
Friend Module PlainHtml
    Public Function Lines(html As String) As List(Of String())
        Dim s = Regex.Replace(If(html, ""), "\s+", " ")
        s = Regex.Replace(s, "<\s*(br|/p|/tr|/div|/li|/h\d|/table|/?hr)\b[^>]*>", vbLf, RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "<\s*/t[dh]\s*>\s*(?=<\s*t[dh]\b)", vbTab, RegexOptions.IgnoreCase)
        s = Regex.Replace(s, "<[^>]*>", "")
        Dim list As New List(Of String())
        For Each line In System.Net.WebUtility.HtmlDecode(s).Split(ChrW(10))
            Dim cells = line.Split(ChrW(9)).Select(Function(c) c.Trim).ToArray
            If cells.Length > 1 OrElse cells(0).Length > 0 Then list.Add(cells)
        Next
        Return list
    End Function

    ''' <summary>Draws the lines, each cell at its column's left edge; returns the size used.</summary>
    Public Function Draw(g As Graphics, html As String, font As Font, color As Color, origin As Point) As Size
        Dim rows = Lines(html)
        Dim widths As New List(Of Integer)
        For Each r In rows
            If r.Length < 2 Then Continue For
            For i = 0 To r.Length - 1
                If widths.Count <= i Then widths.Add(0)
                widths(i) = Math.Max(widths(i), TextRenderer.MeasureText(g, r(i), font, Size.Empty, TextFormatFlags.NoPrefix).Width + 8)
            Next
        Next
        Dim y = origin.Y, maxX = 0
        For Each r In rows
            Dim x = origin.X
            For i = 0 To r.Length - 1
                TextRenderer.DrawText(g, r(i), font, New Point(x, y), color, TextFormatFlags.NoPrefix)
                x += If(r.Length > 1, widths(i), TextRenderer.MeasureText(g, r(i), font, Size.Empty, TextFormatFlags.NoPrefix).Width)
            Next
            maxX = Math.Max(maxX, x)
            y += font.Height
        Next
        Return New Size(maxX - origin.X, y - origin.Y)
    End Function
End Module

Public Class HtmlPanel
    Inherits Panel

    Public Property AvoidGeometryAntialias As Boolean
    Public Property AvoidImagesLateLoading As Boolean
    ''' <summary>
    ''' BaseStylesheet and the two Avoid flags are only stored. No CSS, images or antialias setting
    ''' affects the drawing, unlike the library's HtmlPanel, which renders the HTML with its
    ''' stylesheet.
    ''' </summary>
    Public Property BaseStylesheet As String

    Public Sub New()
        DoubleBuffered = True
    End Sub

    <System.ComponentModel.Browsable(True)>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            MyBase.Text = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim used = PlainHtml.Draw(e.Graphics, Text, Font, ForeColor, New Point(AutoScrollPosition.X + 2, AutoScrollPosition.Y + 2))
        If AutoScroll AndAlso AutoScrollMinSize <> used Then AutoScrollMinSize = used
    End Sub
End Class

Public Class HtmlLabel
    Inherits Label

    ''' <summary>
    ''' BaseStylesheet is only stored; no stylesheet is applied to the label's text.
    ''' </summary>
    Public Property BaseStylesheet As String

    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            MyBase.Text = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        e.Graphics.Clear(BackColor)
        PlainHtml.Draw(e.Graphics, Text, Font, ForeColor, New Point(Padding.Left, Padding.Top))
    End Sub
End Class

Public Class HtmlToolTip
    Inherits ToolTip

    ''' <summary>
    ''' AllowLinksHandling, BaseStylesheet and TooltipCssClass are only stored, so this tooltip
    ''' shows no links or styles, only plain lines of text.
    ''' </summary>
    Public Property AllowLinksHandling As Boolean
    Public Property BaseStylesheet As String
    Public Property MaximumSize As Size
    Public Property TooltipCssClass As String

    Public Sub New()
        AddHandler Popup, AddressOf SizeTip
        AddHandler Draw, AddressOf DrawTip
    End Sub

    Private Sub SizeTip(sender As Object, e As PopupEventArgs)
        If Not OwnerDraw Then Return
        Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp)
            Dim sz = PlainHtml.Draw(g, GetToolTip(e.AssociatedControl), SystemFonts.DefaultFont, Color.Black, New Point(3, 3)) + New Size(6, 6)
            If MaximumSize.Width > 0 Then sz.Width = Math.Min(sz.Width, MaximumSize.Width)
            If MaximumSize.Height > 0 Then sz.Height = Math.Min(sz.Height, MaximumSize.Height)
            e.ToolTipSize = sz
        End Using
    End Sub

    Private Sub DrawTip(sender As Object, e As DrawToolTipEventArgs)
        e.DrawBackground()
        e.DrawBorder()
        PlainHtml.Draw(e.Graphics, e.ToolTipText, e.Font, Color.Black, New Point(e.Bounds.X + 3, e.Bounds.Y + 3))
    End Sub
End Class
