' Exposes form state to callers: a recent-files list, the saved file name, and read-only views of
' the save-to-profiler flag and the HTML panel text.
Option Strict Off
Option Explicit On

Imports r2009XA
Imports FEM
Imports FEM2
Imports PNWCommon.clsPNWCommon
Imports PNWReports.ReportUtil
Imports PNWCommon
Imports Microsoft.VisualBasic.FileIO
Imports CustomControls
Imports NW = CustomControls.NumericalFormattingStatic


Partial Public Class frmTipLoad
    Inherits System.Windows.Forms.Form

    Public WithEvents m_MruList As PNWCommon.MruList

    ' Saved filename


    'Saved state of user clicking save data to profiler 

    Public Property SavedFileName() As String
        Get
            Return mSavedFileName
        End Get
        Set(ByVal value As String)
            mSavedFileName = value
            ' Any assignment, even an empty name, shows the save-to-profile menu item, and this
            ' setter never hides it again.
            SaveDataToProfileToolStripMenuItem.Visible = True
        End Set
    End Property

    ''' <summary>
    ''' Callers can read this flag but cannot set it.
    ''' </summary>
    Public ReadOnly Property UserClickedSaveDataToProfiler() As Boolean
        Get
            Return mUserCLickedSaveDatatoProfiler
        End Get
    End Property

    Public ReadOnly Property HTMLpanelText() As String
        Get
            Return mHTMLpanelText
        End Get
    End Property

End Class
