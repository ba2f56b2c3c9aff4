' Holds the settings for a conductor calculation as properties over backing fields. DoCalcs opens
' a new frmSagTenUS form, either modally or modelessly, and passes it no value from this object.
Imports clsCTConn.modClsCT
Imports PNWCommon
Public Class clsCT1
    ''' <summary>
    ''' Starts with zero inclined length, segment use off, and empty condition and XML strings.
    ''' </summary>
    Sub New()
        mInclinedFt = 0.0
        mUseForSegment = False
        mDefCond = ""
        mXMLcontents = ""
    End Sub
    Public Property MES As Single
        Get
            Return mMES
        End Get
        Set(value As Single)
            mMES = value
        End Set
    End Property
    Public Property InclinedFt As Single
        Get
            Return mInclinedFt
        End Get
        Set(value As Single)
            mInclinedFt = value
        End Set
    End Property
    Public Property DefCond As String
        Get

        End Get
        Set(value As String)
            mDefCond = value
        End Set
    End Property
   
    Public Property UseForSegment As Boolean
        Get

        End Get
        Set(value As Boolean)
            mUseForSegment = value
        End Set
    End Property
   
    Public Property Temp_Tens() As Dictionary(Of String, Object)
        Get
            Return TempTens
        End Get
        Set(ByVal value As Dictionary(Of String, Object))
        End Set
    End Property

    Public Property XMLcontents As String
        Get
            Return mXMLcontents
        End Get
        Set(value As String)
            mXMLcontents = value
        End Set
    End Property

    Sub DoCalcs(Optional ShowDialog As Boolean = False)
        Dim frm As New frmSagTenUS
        ' With ShowDialog the call blocks until the form closes and then disposes it. Otherwise
        ' Show returns at once and the form stays open, with no reference to it kept here.
        If ShowDialog = True Then
            frm.ShowDialog()
            frm.Dispose()
            frm = Nothing
        Else
            frm.Show()
        End If
    End Sub
End Class
