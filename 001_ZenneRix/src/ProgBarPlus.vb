Imports System.Drawing.Drawing2D

' Progress/busy bar: a solid bar proportional to Value, or a "Cylon" block moving to and fro.
' Properties the plain drawing does not use are only stored.
Public Class ProgBarPlus
    Inherits Control

    Public Enum eBarLength
        Standard
        Percent
        Fixed
    End Enum
    Public Enum eBarStyle
        Solid
        Cylon
    End Enum
    Public Enum eBarType
        Smooth
        Panel
        Cylon
    End Enum
    Public Enum eCornersApply
        All
    End Enum
    Public Enum eFillDirection
        Traditional
        Right
        LeftRight
    End Enum
    Public Enum eOrientation
        Normal
        Horizontal
    End Enum
    Public Enum eShape
        None
        Standard
        Rectangle
    End Enum
    Public Enum eRotateText
        [Default]
        Zero
        NoRotation
    End Enum
    Public Enum eTextPlacement
        [Default]
        Center
    End Enum
    Public Enum eTextShow
        None
        Value
    End Enum

    ''' <summary>
    ''' Each tick moves the Cylon block. UpdateTimer enables the timer only when CylonRun is set,
    ''' the control is visible and a Cylon style is chosen.
    ''' </summary>
    Private WithEvents tmrCylon As New Timer()
    ''' <summary>
    ''' Left offset of the block in pixels from the bar's left edge. The tick handler keeps it
    ''' between 0 and the travel distance.
    ''' </summary>
    Private sngPos As Single
    ''' <summary>
    ''' +1 moves the block right and -1 moves it left; the tick handler flips the sign at each end.
    ''' </summary>
    Private sngDir As Single = 1
    Private blnRun As Boolean
    ''' <summary>
    ''' Percentage from 0 to 100, always clamped by the Value setter. OnPaint uses it only when the
    ''' bar is not in Cylon mode.
    ''' </summary>
    Private intValue As Integer

    Public Property BarColorBlend As New cBlendItems
    Public Property BarColorSolid As Color = Color.Blue
    Public Property BarColorSolidB As Color = Color.White
    Public Property BarLength As eBarLength = eBarLength.Percent
    ''' <summary>
    ''' Read by CylonWidth as pixels when BarLength is Fixed. For any other BarLength it is a
    ''' percent of the bar width.
    ''' </summary>
    Public Property BarLengthValue As Short = 25
    Public Property BarPadding As Padding
    Public Property BarStyleFill As eBarStyle
    Public Property BarStyleHatch As HatchStyle
    Public Property BarStyleLinear As LinearGradientMode
    Public Property BarStyleTexture As Image
    Public Property BarStyleWrapMode As WrapMode
    Public Property BarType As eBarType
    Public Property BorderWidth As Short = 1
    Public ReadOnly Property Corners As New cCorners
    Public Property CornersApply As eCornersApply
    Public Property CylonMove As Single = 3
    Public Property FillDirection As eFillDirection
    Public Property FocalPoints As New cFocalPoints
    Public Property Orientation As eOrientation
    Public Property Shape As eShape
    Public Property ShapeTextFont As Font
    Public Property ShapeTextRotate As eRotateText
    Public Property TextAlignment As StringAlignment
    Public Property TextAlignmentVert As StringAlignment
    Public Property TextPlacement As eTextPlacement
    Public Property TextRotate As eRotateText
    Public Property TextShow As eTextShow

    Public Sub New()
        ' UserPaint with double buffering lets OnPaint draw the whole control without flicker.
        ' ResizeRedraw repaints after a resize so the bar width stays proportional.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property Value As Integer
        Get
            Return intValue
        End Get
        Set(ByVal v As Integer)
            ' Out-of-range values are clamped, not rejected: 150 becomes 100 and -5 becomes 0.
            ' Each set repaints.
            intValue = Math.Max(0, Math.Min(100, v))
            Invalidate()
        End Set
    End Property

    Public Property CylonInterval As Short
        Get
            Return CShort(tmrCylon.Interval)
        End Get
        Set(ByVal v As Short)
            ' The timer needs a positive interval, so 0 or a negative value becomes 1 ms.
            tmrCylon.Interval = Math.Max(1, CInt(v))
        End Set
    End Property

    Public Property CylonRun As Boolean
        Get
            Return blnRun
        End Get
        Set(ByVal v As Boolean)
            blnRun = v
            ' Setting this only asks for animation. Changing BarStyleFill or BarType later does
            ' not call UpdateTimer, so set the Cylon style before setting CylonRun.
            UpdateTimer()
        End Set
    End Property

    Private ReadOnly Property IsCylon As Boolean
        Get
            ' Either property alone selects Cylon mode. The timer, the tick handler and OnPaint
            ' all test it.
            Return BarStyleFill = eBarStyle.Cylon OrElse BarType = eBarType.Cylon
        End Get
    End Property

    Private Sub UpdateTimer()
        tmrCylon.Enabled = blnRun AndAlso Visible AndAlso IsCylon
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        ' Hiding the control stops the timer. Showing it restarts the timer only if CylonRun is
        ' still set and a Cylon style is chosen.
        UpdateTimer()
    End Sub

    Private Sub tmrCylon_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrCylon.Tick
        ' A style change away from Cylon does not stop the timer by itself, so the next tick
        ' notices it and stops.
        If Not (IsCylon AndAlso Visible) Then tmrCylon.Stop() : Exit Sub
        Dim r As Rectangle = BarRect()
        ' Travel is the bar width less the block width; for example, a 198 px bar with a 49 px
        ' block can travel 149 px.
        Dim travel As Single = Math.Max(0, r.Width - CylonWidth(r))
        sngPos += sngDir * CylonMove
        ' Overshoot is clamped and the direction reverses. With travel 149, position 147 and a
        ' move of 3, the new 150 is clamped to 149 and the block heads left.
        If sngPos <= 0 OrElse sngPos >= travel Then sngDir = -sngDir : sngPos = Math.Max(0, Math.Min(travel, sngPos))
        Invalidate()
    End Sub

    Private Function BarRect() As Rectangle
        ' A negative BorderWidth counts as 0 here.
        Dim bw As Integer = Math.Max(0, CInt(BorderWidth))
        ' The bar area is inset by the border on both sides plus the padding. A 200x20 control
        ' with border 1 and no padding gives (1, 1, 198, 18). A small control can give a zero or
        ' negative size, which OnPaint skips.
        Return New Rectangle(bw + BarPadding.Left, bw + BarPadding.Top, Width - 2 * bw - BarPadding.Horizontal, Height - 2 * bw - BarPadding.Vertical)
    End Function

    Private Function CylonWidth(ByVal r As Rectangle) As Integer
        ' Percent case uses integer division: 198 * 25 \ 100 = 49 px.
        Dim w As Integer = If(BarLength = eBarLength.Fixed, CInt(BarLengthValue), r.Width * BarLengthValue \ 100)
        ' Keeps the block at least 1 px wide and no wider than the bar, even for a Fixed length
        ' larger than the bar.
        Return Math.Max(1, Math.Min(r.Width, w))
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim r As Rectangle = BarRect()
        ' The whole control is first filled with BarColorSolidB as the empty-track colour, and the
        ' bar is drawn over it.
        g.Clear(BarColorSolidB)
        If r.Width > 0 AndAlso r.Height > 0 Then
            Dim bar As Rectangle = r
            If IsCylon Then
                bar.Width = CylonWidth(r)
                ' Min keeps the block inside the bar when a resize has shrunk it since the last
                ' tick moved sngPos.
                bar.X += CInt(Math.Min(sngPos, r.Width - bar.Width))
            Else
                ' Proportional width with integer division: 198 px at Value 37 gives 7326 \ 100 =
                ' 73 px.
                bar.Width = r.Width * intValue \ 100
            End If
            If bar.Width > 0 Then
                Using b As Brush = MakeBrush(bar)
                    g.FillRectangle(b, bar)
                End Using
            End If
        End If
        If BorderWidth > 0 Then
            ' The border is drawn last, over the fill, in ForeColor. Inset alignment keeps the
            ' whole pen width inside the control.
            Using p As New Pen(ForeColor, BorderWidth)
                p.Alignment = PenAlignment.Inset
                g.DrawRectangle(p, 0, 0, Width - 1, Height - 1)
            End Using
        End If
        MyBase.OnPaint(e)
    End Sub

    Private Function MakeBrush(ByVal bar As Rectangle) As Brush
        Dim bl As cBlendItems = BarColorBlend
        ' A gradient is used only when BarStyleFill is Cylon and the blend has at least two
        ' colours and as many positions. BarType Cylon with a Solid fill still gets the solid
        ' brush.
        If BarStyleFill <> eBarStyle.Cylon OrElse bl Is Nothing OrElse bl.iColor Is Nothing OrElse bl.iPoint Is Nothing OrElse bl.iColor.Length < 2 OrElse bl.iColor.Length <> bl.iPoint.Length Then Return New SolidBrush(BarColorSolid)
        Dim lb As New LinearGradientBrush(bar, bl.iColor(0), bl.iColor(bl.iColor.Length - 1), BarStyleLinear)
        ' InterpolationColors replaces the two end colours given above. GDI+ needs positions that
        ' start at 0 and end at 1.
        lb.InterpolationColors = New ColorBlend() With {.Colors = bl.iColor, .Positions = bl.iPoint}
        Return lb
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The timer is disposed with the control, so no tick runs after disposal.
        If disposing Then tmrCylon.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

' Colours and positions (0 to 1) of a colour blend.
Public Class cBlendItems
    ''' <summary>
    ''' MakeBrush uses a gradient only when this holds at least two colours and iPoint has the same
    ''' length.
    ''' </summary>
    Public Property iColor As Color()
    Public Property iPoint As Single()
End Class

' Centre and focus scales of a gradient.
Public Class cFocalPoints
    Public Property CenterPoint As PointF
    Public Property FocusScales As PointF
End Class

' Corner radii of the bar.
Public Class cCorners
    Public Property All As Short
    Public Property LowerLeft As Short
    Public Property LowerRight As Short
    Public Property UpperLeft As Short
    Public Property UpperRight As Short
End Class
