Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace ElectricalHelps

    ''' <summary>Strand make-up of a steel-reinforced aluminium conductor: outer (aluminium) and core (steel) layers.</summary>
    Public Structure ACSRCond
        Public Property CoreStrands As Integer
        Public Property CoreDiam As Single
        Public Property OuterStrands As Integer
        Public Property OuterDiam As Single
    End Structure

    Public Module modElectricalHelps

        ''' <summary>
        ''' Strand make-up from a conductor's second name, whose first word is its stranding:
        ''' "6/1/3.00" (6 aluminium and 1 steel strand, all 3.00 mm), "6/4.75+7/1.60" (6 aluminium
        ''' of 4.75 mm and 7 steel of 1.60 mm). A plain "7/3.75" or a name without a stranding has no
        ''' core (CoreStrands 0).
        ''' </summary>
        Public Function GetACSRStrands(ByVal name2 As String) As ACSRCond
            Dim c As New ACSRCond
            Dim s = name2.Trim.Split(" "c)(0)
            Dim inv = CultureInfo.InvariantCulture
            Dim m = Regex.Match(s, "^(\d+)/(\d+)/([\d.]+)$")
            If m.Success Then
                c.OuterStrands = CInt(m.Groups(1).Value)
                c.CoreStrands = CInt(m.Groups(2).Value)
                c.OuterDiam = Single.Parse(m.Groups(3).Value, inv)
                c.CoreDiam = c.OuterDiam
                Return c
            End If
            m = Regex.Match(s, "^(\d+)/([\d.]+)(?:\+(\d+)/([\d.]+))?$")
            If m.Success Then
                c.OuterStrands = CInt(m.Groups(1).Value)
                c.OuterDiam = Single.Parse(m.Groups(2).Value, inv)
                If m.Groups(3).Success Then
                    c.CoreStrands = CInt(m.Groups(3).Value)
                    c.CoreDiam = Single.Parse(m.Groups(4).Value, inv)
                End If
            End If
            Return c
        End Function
    End Module

End Namespace
