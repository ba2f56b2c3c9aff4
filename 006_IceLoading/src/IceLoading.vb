' Computes the ice-loaded diameter and mass of a conductor from up to four named ice loading sets.
' Each set has a label, a density and a thickness, all read from the "sagten" option slots.
' Diameter and Mass reload the sets on every call, pick the set whose label matches the requested
' setting, and derive the area of the ice ring around the bare conductor. Option Compare Text
' makes that label match case-insensitive. The two list functions return the available labels, one
' from the same option slots and one from an ice.res file.
Option Compare Text
Imports System.IO
Imports PnWAPI

Public Class IceLoading
    Implements Interfaces.IceLoading
    Private iniPath As String
    Private api As New PnWAPI.clsPnWAPI
    ''' <summary>
    ''' Scratch structure filled by LoadLoadings. LoadingSet is a value type, so each Add stores a
    ''' copy and later slots do not alter earlier entries.
    ''' </summary>
    Private ll As LoadingSet
    Friend Structure LoadingSet
        Dim label As String
        Dim Dens As Single
        Dim Thick As Single
    End Structure
    Private Loadings As New List(Of LoadingSet)
    Public Function Diameter(ByVal LoadingSetting As String, OrigMass As Single, ByVal OrigDiam As Single, mPartial As Single) As Single Implements Interfaces.IceLoading.Diameter
        Try
            LoadLoadings()
            Dim LS As LoadingSet
            ' If no label matches, LS keeps the last set iterated. With no sets it stays zeroed,
            ' which gives zero thickness.
            For Each LS In Loadings
                If LS.label = LoadingSetting Then Exit For
            Next
            Dim thick = api.Convin2mm(LS.Thick)
            ' Ring area is pi((r+t)^2 - r^2) with r = OrigDiam/2. For example, diameter 20 and
            ' thickness 10 give 300*pi, about 942.5.
            Dim volume_ice As Single = Math.PI * (2 * OrigDiam / 2 * thick + thick ^ 2)
            ' Finds the radius increase whose ring area equals mPartial times the full ring. With
            ' mPartial = 1 this reduces to deltaR = thick, so a diameter of 20 grows to 40.
            Dim deltaR As Single = Math.Sqrt((2 * Math.PI * OrigDiam / 2) ^ 2 + 4 * mPartial * volume_ice * Math.PI) / (2 * Math.PI) - OrigDiam / 2
            Diameter = Math.Round((OrigDiam + 2 * deltaR), 3)

        Catch Ex As Exception

            ' On error the function returns the bare diameter.
            Diameter = OrigDiam
            MsgBox("Error " & Ex.Message & vbCrLf & "in Ice Loading", vbCritical, "Ice DLL")
            Exit Try
        End Try

    End Function
    ''' <summary>
    ''' Unlike Diameter, Mass has no error handler, so failures in loading or conversion reach the
    ''' caller.
    ''' </summary>
    Public Function Mass(ByVal LoadingSetting As String, OrigMass As Single, ByVal OrigDiam As Single, mPartial As Single) As Single Implements Interfaces.IceLoading.Mass

        LoadLoadings()
        Dim LS As LoadingSet
        For Each LS In Loadings
            If LS.label = LoadingSetting Then Exit For
        Next
        Dim dens = api.Convlbft32kgm3(LS.Dens)
        Dim thick = api.Convin2mm(LS.Thick)
        Dim volume As Single = Math.PI * (2 * OrigDiam / 2 * thick + thick ^ 2)

        ' Multiplies the partial ice area by the density and scales it by 0.000001. For example,
        ' area 942.5, density 900 and mPartial 1 add about 0.848 to OrigMass.
        Dim mIce As Single = mPartial * volume * dens * 0.000001

        Mass = Math.Round(OrigMass + mIce, 3)

    End Function

    Private Sub LoadLoadings()
        Dim iice As Short
        Dim lab As String  ' Ice label
        Dim value As String

        Loadings.Clear()
        ' Only slots with a non-empty label are kept. Density and thickness strings are converted
        ' implicitly to Single, so a non-numeric value throws.
        For iice = 1 To 4
            lab = "icelabel" & iice.ToString
            value = api.GetPnWOpt("sagten", lab, "")
            If value.Length > 0 Then
                ll.label = value
                lab = "icedensity" & iice.ToString
                value = api.GetPnWOpt("sagten", lab, "")
                ll.Dens = value
                lab = "icethickness" & iice.ToString
                value = api.GetPnWOpt("sagten", lab, "")
                ll.Thick = value
                Loadings.Add(ll)
            End If
        Next

    End Sub
    Public Function LoadingList0() As List(Of String)
        'gets the loadingset eg. Heavy ice
        Dim line As String
        Dim LS As List(Of String) = New List(Of String)
        ' On any error the message is shown and the function returns Nothing rather than a list.
        Try
            line = api.Options("polesnwiresinipath")
            ' ice.res is expected in the same folder as the path stored under polesnwiresinipath.
            ' Only the text before the first semicolon on each line is kept.
            line = Path.GetDirectoryName(line) & "\ice.res"
            Dim objReader As New StreamReader(line)
            Dim s As String()
            Do While Not objReader.EndOfStream
                line = objReader.ReadLine()
                s = line.Split(";")
                LS.Add(s(0))
            Loop
            objReader.Close()
            Return LS

        Catch Ex As Exception
            MsgBox("Error in LoadingList" & vbCrLf & Ex.Message, vbInformation, "Ice")
            Exit Try
        End Try

    End Function
    Public Function LoadingList() As List(Of String)
        'gets the loadingset eg. Heavy ice
        Dim line As String
        Dim LS As List(Of String) = New List(Of String)
        Try
            Dim iice As Short = 1
            ' Blank slots are skipped, so the list holds zero to four labels in slot order.
            Do While iice <= 4
                line = api.GetPnWOpt("sagten", "icelabel" & iice.ToString, "")
                If line.Length > 0 Then LS.Add(line)
                iice += 1
            Loop
            Return LS
        Catch Ex As Exception
            MsgBox("Error in LoadingList" & vbCrLf & Ex.Message, vbInformation, "Ice")
            Exit Try
        End Try

    End Function
End Class
