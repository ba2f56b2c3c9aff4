' Stand-in for the Visual Basic PowerPacks shapes (ShapeContainer, Shape, LineShape), which are not
' served. The container is a plain control that draws the lines it holds, in their border colour
' and width, in its own coordinates.
Namespace Microsoft.VisualBasic.PowerPacks

    Public MustInherit Class Shape
        Public Property Name As String
        Public Property Parent As ShapeContainer
        Public Property BorderColor As Color = SystemColors.WindowText
        Public Property BorderWidth As Integer = 1
        Public Property Visible As Boolean = True

        Friend MustOverride Sub Paint(g As Graphics)

        Public Sub Invalidate()
            If Parent IsNot Nothing Then Parent.Invalidate()
        End Sub
    End Class

    Public Class LineShape
        Inherits Shape

        Private mX1, mX2, mY1, mY2 As Integer
        Public Property X1 As Integer
            Get
                Return mX1
            End Get
            Set(value As Integer)
                mX1 = value : Invalidate()
            End Set
        End Property
        Public Property X2 As Integer
            Get
                Return mX2
            End Get
            Set(value As Integer)
                mX2 = value : Invalidate()
            End Set
        End Property
        Public Property Y1 As Integer
            Get
                Return mY1
            End Get
            Set(value As Integer)
                mY1 = value : Invalidate()
            End Set
        End Property
        Public Property Y2 As Integer
            Get
                Return mY2
            End Get
            Set(value As Integer)
                mY2 = value : Invalidate()
            End Set
        End Property

        Friend Overrides Sub Paint(g As Graphics)
            Using pen As New Pen(BorderColor, BorderWidth)
                g.DrawLine(pen, X1, Y1, X2, Y2)
            End Using
        End Sub
    End Class

    Public Class ShapeCollection
        Inherits List(Of Shape)
        Private ReadOnly mOwner As ShapeContainer

        Friend Sub New(owner As ShapeContainer)
            mOwner = owner
        End Sub

        Public Overloads Sub AddRange(shapes As Shape())
            For Each s In shapes
                s.Parent = mOwner
                Add(s)
            Next
            mOwner.Invalidate()
        End Sub
    End Class

    Public Class ShapeContainer
        Inherits UserControl

        Public ReadOnly Property Shapes As ShapeCollection

        Public Sub New()
            Shapes = New ShapeCollection(Me)
            DoubleBuffered = True
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each s In Shapes
                If s.Visible Then s.Paint(e.Graphics)
            Next
        End Sub
    End Class

End Namespace
