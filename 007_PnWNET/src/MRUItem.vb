' Holds a name and location pair and reports whether another item carries the same pair. Option
' Compare Text makes IsDuplicate's string comparisons ignore case.
Option Compare Text

Public Class MRUItem
    Private _Name As String, _Location As String

    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal Value As String)
            Me._Name = Value
        End Set
    End Property

    Public Property Location() As String
        Get
            Return Me._Location
        End Get
        Set(ByVal Value As String)
            Me._Location = Value
        End Set
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal Name As String, ByVal Location As String)
        Me.Name = Name
        Me.Location = Location
    End Sub

    ''' <summary>
    ''' Passing Nothing throws inside the Try, so a message box appears and False is returned.
    ''' </summary>
    Friend Function IsDuplicate(_mruItem As MRUItem) As Boolean
        Try
            If Me.Name = _mruItem.Name AndAlso Me.Location = _mruItem.Location Then Return True Else Return False
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod.Name)
            Return False
        End Try
    End Function
End Class
