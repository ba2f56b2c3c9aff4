Imports System.Globalization

Namespace CustomControls

    ''' <summary>A TextBox for numbers: ValidSingle tells whether the text reads as a number, ToSingle gives it.</summary>
    Public Class clsxTextBox
        Inherits TextBox

        ''' <summary>True when the text reads as a number in the current culture (so CSng(Text) works).</summary>
        Public ReadOnly Property ValidSingle As Boolean
            Get
                Dim v As Single
                Return Single.TryParse(Text, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, v)
            End Get
        End Property

        ''' <summary>The text as a number; 0 when it is empty or not a number.</summary>
        Public Function ToSingle() As Single
            Dim v As Single
            If Single.TryParse(Text, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, v) Then Return v
            Return 0
        End Function
    End Class

    ''' <summary>The logo shown in a corner of each form (a blank placeholder image here).</summary>
    Public Class logo_name
        Inherits UserControl

        Private ReadOnly pic As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom}

        Public Sub New()
            pic.Image = New Bitmap(86, 69)
            Controls.Add(pic)
            Size = New Size(86, 69)
        End Sub
    End Class

End Namespace
