' Stand-in for AMTWebEditNET's ProgBarPlus progress bar. It keeps the properties the designers set
' and draws a plain bar: Value percent of the width filled for a Linear bar, or, while CylonRun is
' set, a block of BarLengthValue pixels that moves CylonMove pixels every CylonInterval ticks of
' 10 ms and starts again at the left (Marquee, CylonRepeater).
Public Class ProgBarPlus
    Inherits Control

    Public Enum eBarStyle
        Solid
        GradientFill3D
        Custom
    End Enum

    Public Enum eBarType
        Linear
        Marquee
        CylonRepeater
    End Enum

    Private intValue As Integer
    Private blnCylonRun As Boolean
    Private sngCylonPosition As Single
    Private intTicks As Integer
    Private WithEvents tmrCylon As New Timer With {.Interval = 10}

    ''' <summary>The colours and positions of the gradient used by every style but Solid.</summary>
    Public Property BarColorBlend As New cBlendItems
    Public Property BarColorSolid As Color = Color.Blue
    ''' <summary>The colour of the bar's empty part.</summary>
    Public Property BarColorSolidB As Color = Color.White
    Public Property BarLengthValue As Short = 25
    Public Property BarPadding As Padding
    Public Property BarStyleFill As eBarStyle
    Public Property BarStyleLinear As LinearGradientMode
    ''' <summary>Kept only; the bar is never drawn with a texture.</summary>
    Public Property BarStyleTexture As Image
    Public Property BarType As eBarType
    Public Property BorderWidth As Short = 1
    ''' <summary>Kept only; the bar is drawn square.</summary>
    Public ReadOnly Property Corners As New cCorners
    Public Property CylonInterval As Short = 1
    Public Property CylonMove As Single = 1
    ''' <summary>Kept only; the bar is drawn without focal points.</summary>
    Public Property FocalPoints As New cFocalPoints
    ''' <summary>Kept only; the bar draws no text.</summary>
    Public Property ShapeTextFont As Font

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
    End Sub

    ''' <summary>0 to 100.</summary>
    Public Property Value As Integer
        Get
            Return intValue
        End Get
        Set(ByVal value As Integer)
            intValue = Math.Max(0, Math.Min(100, value))
            Invalidate()
        End Set
    End Property

    Public Property CylonRun As Boolean
        Get
            Return blnCylonRun
        End Get
        Set(ByVal value As Boolean)
            blnCylonRun = value
            tmrCylon.Enabled = value AndAlso Visible
        End Set
    End Property

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        tmrCylon.Enabled = blnCylonRun AndAlso Visible
        MyBase.OnVisibleChanged(e)
    End Sub

    Private Sub tmrCylon_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrCylon.Tick
        If BarType = eBarType.Linear Then Return
        intTicks += 1
        If intTicks < CylonInterval Then Return
        intTicks = 0
        sngCylonPosition += CylonMove
        If sngCylonPosition > Width Then sngCylonPosition = -BarLengthValue
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim rctInner As Rectangle = ClientRectangle
        rctInner.Inflate(-BorderWidth, -BorderWidth)
        rctInner = New Rectangle(rctInner.X + BarPadding.Left, rctInner.Y + BarPadding.Top, rctInner.Width - BarPadding.Horizontal, rctInner.Height - BarPadding.Vertical)
        Using brsBack As New SolidBrush(BarColorSolidB)
            e.Graphics.FillRectangle(brsBack, ClientRectangle)
        End Using
        Dim rctBar As Rectangle
        If BarType = eBarType.Linear Then
            rctBar = New Rectangle(rctInner.X, rctInner.Y, rctInner.Width * intValue \ 100, rctInner.Height)
        Else
            rctBar = Rectangle.Intersect(rctInner, New Rectangle(rctInner.X + CInt(sngCylonPosition), rctInner.Y, BarLengthValue, rctInner.Height))
        End If
        If rctBar.Width > 0 AndAlso rctBar.Height > 0 Then
            Using brsBar As Brush = NewBarBrush(rctBar)
                e.Graphics.FillRectangle(brsBar, rctBar)
            End Using
        End If
        If BorderWidth > 0 Then
            Using penBorder As New Pen(ForeColor, BorderWidth)
                penBorder.Alignment = PenAlignment.Inset
                e.Graphics.DrawRectangle(penBorder, New Rectangle(0, 0, Width - 1, Height - 1))
            End Using
        End If
    End Sub

    Private Function NewBarBrush(ByVal rctBar As Rectangle) As Brush
        Dim objBlend As cBlendItems = BarColorBlend
        If BarStyleFill = eBarStyle.Solid OrElse objBlend Is Nothing OrElse objBlend.iColor Is Nothing OrElse objBlend.iColor.Length < 2 OrElse objBlend.iPoint Is Nothing OrElse objBlend.iPoint.Length <> objBlend.iColor.Length Then Return New SolidBrush(BarColorSolid)
        Dim brsBar As New LinearGradientBrush(rctBar, objBlend.iColor(0), objBlend.iColor(objBlend.iColor.Length - 1), BarStyleLinear)
        brsBar.InterpolationColors = New ColorBlend With {.Colors = objBlend.iColor, .Positions = objBlend.iPoint}
        Return brsBar
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then tmrCylon.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>The corner radii of the bar.</summary>
    Public Class cCorners
        Public Property All As Short
        Public Property LowerLeft As Short
        Public Property LowerRight As Short
        Public Property UpperLeft As Short
        Public Property UpperRight As Short
    End Class
End Class

''' <summary>The colours of a gradient and their positions, from 0 to 1.</summary>
Public Class cBlendItems
    Public Property iColor As Color()
    Public Property iPoint As Single()
End Class

''' <summary>The centre and focus scales of a path gradient.</summary>
Public Class cFocalPoints
    Public Property CenterPoint As PointF
    Public Property FocusScales As PointF
End Class
