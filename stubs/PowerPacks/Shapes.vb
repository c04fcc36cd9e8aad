' Stand-in for Microsoft.VisualBasic.PowerPacks (the Visual Basic Power Packs shapes), which cannot be
' had here. Only the members the programs' designers and code use: a ShapeContainer control that
' paints its visible ovals in their fill colour and passes clicks on them to the shape's Click event.
Namespace Microsoft.VisualBasic.PowerPacks

    Public Enum FillStyle
        Transparent = 0
        Solid = 1
    End Enum

    Public Enum FillGradientStyle
        None = 0
        Horizontal = 1
        Vertical = 2
        Central = 3
        ForwardDiagonal = 4
        BackwardDiagonal = 5
    End Enum

    Public Enum BackStyle
        Transparent = 0
        Opaque = 1
    End Enum

    Public Class ShapeContainer
        Inherits Control

        Public ReadOnly Shapes As New ShapeCollection(Me)

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            For Each s As Shape In Shapes
                If s.Visible Then s.Paint(e.Graphics)
            Next
        End Sub

        ' The form's automatic scaling moves and sizes the shapes with their container.
        Protected Overrides Sub ScaleControl(ByVal factor As SizeF, ByVal specified As BoundsSpecified)
            MyBase.ScaleControl(factor, specified)
            For Each s As Shape In Shapes
                s.Scale(factor)
            Next
        End Sub

        Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            For Each s As Shape In Shapes
                If s.Visible AndAlso s.Bounds.Contains(e.Location) Then s.RaiseClick()
            Next
        End Sub
    End Class

    Public Class ShapeCollection
        Inherits List(Of Shape)

        Private ReadOnly owner As ShapeContainer

        Friend Sub New(ByVal container As ShapeContainer)
            owner = container
        End Sub

        Public Overloads Sub AddRange(ByVal items As Shape())
            For Each s As Shape In items
                s.Parent = owner
                Add(s)
            Next
            owner.Invalidate()
        End Sub
    End Class

    Public MustInherit Class Shape
        Inherits System.ComponentModel.Component

        Private _visible As Boolean = True
        Private _bounds As New Rectangle(0, 0, 75, 23)
        Private _fillColor As Color = Color.Transparent
        Private _fillStyle As FillStyle = FillStyle.Transparent
        Friend Parent As ShapeContainer

        Public Property Name As String
        ''' <summary>
        ''' Cursor is only stored in this stub, whereas the Power Packs shape shows that cursor
        ''' while the pointer is over it.
        ''' </summary>
        Public Property Cursor As Cursor
        Public Property BorderColor As Color = Color.Black
        Public Property BorderWidth As Integer = 1
        Public Property BackColor As Color = SystemColors.Control
        Public Property BackStyle As BackStyle
        ''' <summary>
        ''' FillGradientColor and FillGradientStyle are only stored here: OvalShape.Paint never
        ''' draws a gradient, whereas Power Packs blends FillColor into FillGradientColor when
        ''' FillGradientStyle is not None.
        ''' </summary>
        Public Property FillGradientColor As Color
        Public Property FillGradientStyle As FillGradientStyle

        Public Event Click As EventHandler

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                Repaint()
            End Set
        End Property

        Public Property FillColor As Color
            Get
                Return _fillColor
            End Get
            Set(ByVal value As Color)
                _fillColor = value
                Repaint()
            End Set
        End Property

        Public Property FillStyle As FillStyle
            Get
                Return _fillStyle
            End Get
            Set(ByVal value As FillStyle)
                _fillStyle = value
                Repaint()
            End Set
        End Property

        Public Property Location As Point
            Get
                Return _bounds.Location
            End Get
            Set(ByVal value As Point)
                _bounds.Location = value
                Repaint()
            End Set
        End Property

        Public Property Size As Size
            Get
                Return _bounds.Size
            End Get
            Set(ByVal value As Size)
                _bounds.Size = value
                Repaint()
            End Set
        End Property

        Public Property Left As Integer
            Get
                Return _bounds.X
            End Get
            Set(ByVal value As Integer)
                Location = New Point(value, _bounds.Y)
            End Set
        End Property

        Public Property Top As Integer
            Get
                Return _bounds.Y
            End Get
            Set(ByVal value As Integer)
                Location = New Point(_bounds.X, value)
            End Set
        End Property

        Friend ReadOnly Property Bounds As Rectangle
            Get
                Return _bounds
            End Get
        End Property

        Friend Sub Scale(ByVal factor As SizeF)
            _bounds = Rectangle.Round(New RectangleF(_bounds.X * factor.Width, _bounds.Y * factor.Height, _bounds.Width * factor.Width, _bounds.Height * factor.Height))
            Repaint()
        End Sub

        Private Sub Repaint()
            If Parent IsNot Nothing Then Parent.Invalidate()
        End Sub

        Friend Sub RaiseClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub

        Friend MustOverride Sub Paint(ByVal g As Graphics)
    End Class

    Public Class OvalShape
        Inherits Shape

        Friend Overrides Sub Paint(ByVal g As Graphics)
            Dim r As New Rectangle(Left, Top, Size.Width - 1, Size.Height - 1)
            If BackStyle = BackStyle.Opaque Then
                Using b As New SolidBrush(BackColor)
                    g.FillEllipse(b, r)
                End Using
            End If
            If FillStyle = FillStyle.Solid Then
                Using b As New SolidBrush(FillColor)
                    g.FillEllipse(b, r)
                End Using
            End If
            Using p As New Pen(BorderColor, BorderWidth)
                g.DrawEllipse(p, r)
            End Using
        End Sub
    End Class

End Namespace
