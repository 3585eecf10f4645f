' 代用品: Visual Basic PowerPacks の ShapeContainer と LineShape。
' PowerPacks はこの環境で手に入らないため、mdiMarkEdit のデザイナーが呼ぶメンバーだけを持ち、
' 線をコンテナー上に描画する。
Namespace Microsoft.VisualBasic.PowerPacks

    ''' <summary>
    ''' 図形の基本クラス
    ''' </summary>
    Public MustInherit Class Shape
        Public Property Name As String
        Public MustOverride Sub Draw(g As Graphics)
    End Class

    ''' <summary>
    ''' 直線（X1,Y1）-（X2,Y2）
    ''' </summary>
    Public Class LineShape
        Inherits Shape
        Public Property X1 As Integer
        Public Property Y1 As Integer
        Public Property X2 As Integer
        Public Property Y2 As Integer

        Public Overrides Sub Draw(g As Graphics)
            ' This stub always draws a one-pixel black line. The PowerPacks LineShape takes its
            ' colour and width from its BorderColor and BorderWidth properties.
            g.DrawLine(Pens.Black, X1, Y1, X2, Y2)
        End Sub
    End Class

    ''' <summary>
    ''' 図形を並べて描画する透明なコントロール
    ''' </summary>
    Public Class ShapeContainer
        Inherits Control

        Private ReadOnly fShapes As New ShapeCollection(Me)

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            BackColor = Color.Transparent
        End Sub

        Public ReadOnly Property Shapes As ShapeCollection
            Get
                Return fShapes
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each s As Shape In fShapes
                s.Draw(e.Graphics)
            Next
        End Sub
    End Class

    Public Class ShapeCollection
        Inherits List(Of Shape)

        Private ReadOnly fOwner As Control

        Public Sub New(owner As Control)
            fOwner = owner
        End Sub

        Public Overloads Sub AddRange(shapes As Shape())
            MyBase.AddRange(shapes)
            fOwner.Invalidate()
        End Sub
    End Class

End Namespace
