' Stand-in for the line shapes of Microsoft.VisualBasic.PowerPacks, which can't be had here.
' Written from what HelpDiagramMaker's Form1 calls: a container control that draws its lines
' itself, behind the other controls of its panel.
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' A transparent control that paints its shapes over the background of its parent.
''' </summary>
Public Class ShapeContainer
    Inherits Control

    Public ReadOnly Property Shapes As ShapeCollection

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        BackColor = Color.Transparent
        Shapes = New ShapeCollection(Me)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        For Each oneShape In Shapes
            oneShape.Draw(e.Graphics)
        Next
    End Sub

    ' The form scales its controls to its font, so the lines keep their place among them.
    Protected Overrides Sub ScaleControl(factor As SizeF, specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        For Each oneShape In Shapes
            oneShape.Scale(factor)
        Next
    End Sub
End Class

Public Class ShapeCollection
    Inherits Collection(Of Shape)

    Private ReadOnly owner As ShapeContainer

    Friend Sub New(owner As ShapeContainer)
        Me.owner = owner
    End Sub

    Public Sub AddRange(shapes As Shape())
        For Each oneShape In shapes
            Add(oneShape)
        Next
    End Sub

    Protected Overrides Sub InsertItem(index As Integer, item As Shape)
        item.Parent = owner
        MyBase.InsertItem(index, item)
        owner.Invalidate()
    End Sub
End Class

Public MustInherit Class Shape
    Public Property Name As String
    Public Property Parent As ShapeContainer

    Friend MustOverride Sub Draw(g As Graphics)
    Friend MustOverride Sub Scale(factor As SizeF)
End Class

Public Class LineShape
    Inherits Shape

    Private borderColorValue As Color = SystemColors.WindowText

    Public Property X1 As Integer
    Public Property Y1 As Integer
    Public Property X2 As Integer
    Public Property Y2 As Integer
    Public Property BorderWidth As Integer = 1

    Public Property BorderColor As Color
        Get
            Return borderColorValue
        End Get
        Set(value As Color)
            borderColorValue = value
            ' The container paints again, so the line takes its new colour at once.
            If Parent IsNot Nothing Then Parent.Invalidate()
        End Set
    End Property

    Friend Overrides Sub Draw(g As Graphics)
        Using p As New Pen(BorderColor, BorderWidth)
            g.DrawLine(p, X1, Y1, X2, Y2)
        End Using
    End Sub

    Friend Overrides Sub Scale(factor As SizeF)
        X1 = CInt(X1 * factor.Width)
        X2 = CInt(X2 * factor.Width)
        Y1 = CInt(Y1 * factor.Height)
        Y2 = CInt(Y2 * factor.Height)
    End Sub
End Class
