' Draws a scrolling line chart in two layers: the control's Paint handler draws the grid, the X
' axis and the Y axis with tick marks straight onto the control, while DrawItem draws the curve
' into the bitmap held by _pictureBox. That picture box gets a fully transparent back color, so
' the grid stays visible under the curve. Load sizes the sample buffer and then runs the
' SizeChanged handler, which works out the pixels per sample and per unit value and creates both
' bitmaps; DrawItem relies on that bitmap and those unit lengths. Each DrawItem call pushes one
' sample onto the front of _data, raises the vertical scale if the sample exceeds it, and redraws
' the whole curve from the stored samples.
Imports System.ComponentModel
Public Class CurveCtrl

#Region "属性"

    '网格是否可用
    Private _gridEnable As Boolean = True
    '网格宽度
    Private _gridWidth As Single = 10
    '网格高度
    Private _gridHeight As Single = 10
    ''' <summary>
    ''' Blank space in pixels kept on every side; the grid, the axes, the unit lengths and the curve
    ''' are all offset by it.
    ''' </summary>
    Private _gridMargin As Single = 0
    Private _gridColor As Color = Color.Green
    Private _xAxisColor As Color = Color.Green
    Private _yAxisColor As Color = Color.Green

    Private _xAxisEnable As Boolean = False
    ''' <summary>
    ''' Pixels the X axis sits above the vertical centre of the control; the curve's zero line
    ''' follows it too.
    ''' </summary>
    Private _xMidValue As Single = 0
    Private _xGraduate As Integer = 10
    Private _xGraduateHeight As Single = 3
    Private _xGraduateDouble As Boolean = True
    Private _xGraduateLabel As Integer = 0

    Private _yAxisEnable As Boolean = False
    ''' <summary>
    ''' Pixels from the left margin to the Y axis; X-axis ticks spread both ways from it, and in
    ''' left-to-right mode the newest sample is drawn there.
    ''' </summary>
    Private _yMidValue As Single = 0
    Private _yGraduate As Integer = 10
    Private _yGraduateHeight As Single = 3
    Private _yGraduateDouble As Boolean = True
    ''' <summary>
    ''' Data value drawn at the top (half height minus margin above the centre); DrawItem raises it
    ''' when a larger sample arrives.
    ''' </summary>
    Private _yScale As Single = 1
    Private _yZero As Single = 0
    Private _yGraduateLabel As Integer = 0


    ''' <summary>
    ''' Number of samples shown; _data holds one element more than this because ReDim takes an upper
    ''' bound.
    ''' </summary>
    Private _dataLen As Integer = 128
    ''' <summary>
    ''' Horizontal pixels between neighbouring samples, (Width - 2 × margin) / _dataLen; e.g. width
    ''' 300, margin 10 and 128 samples give 280 / 128 = 2.1875.
    ''' </summary>
    Private _xUnitLen As Single
    ''' <summary>
    ''' Pixels per unit of data value, (Height / 2 - margin) / _yScale; e.g. height 150, margin 0
    ''' and scale 1 give 75.
    ''' </summary>
    Private _yUnitLen As Single
    ''' <summary>
    ''' Samples newest first: index 0 holds the latest value passed to DrawItem.
    ''' </summary>
    Private _data() As Single
    ''' <summary>
    ''' How many samples have arrived, capped at _dataLen; only these are drawn, so the curve grows
    ''' from one edge until the buffer fills.
    ''' </summary>
    Private _currentLen As Integer
    Private _leftToRight As Boolean
#End Region

    Sub New()
        MyBase.New()

        '该调用是用户控件设计器所必需的。
        InitializeComponent()

        '在 InitializeComponent() 调用之后添加任何初始化

    End Sub
    ''' <summary>
    ''' Most setters in this region store the value and call _pictureBox.Refresh() so the change
    ''' shows at once; YScale, DataLen and YZero store without refreshing.
    ''' </summary>
    <Category("网格"), Description("是否显示网格"), DefaultValue(True)> _
    Public Property GridEnable() As Boolean
        Get
            Return _gridEnable
        End Get
        Set(ByVal Value As Boolean)
            _gridEnable = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("网格刻度的宽度"), DefaultValue(10.0F)> _
    Public Property GridWidth() As Single
        Get
            Return _gridWidth
        End Get
        Set(ByVal Value As Single)
            _gridWidth = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("网格刻度的高度"), DefaultValue(10.0F)> _
    Public Property GridHeight() As Single
        Get
            Return _gridHeight
        End Get
        Set(ByVal Value As Single)
            _gridHeight = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("网格的色彩"), DefaultValue("Green")> _
    Public Property GridColor() As Color
        Get
            Return _gridColor
        End Get
        Set(ByVal Value As Color)
            _gridColor = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("是否显示x轴"), DefaultValue(False)> _
    Public Property XAxisEnable() As Boolean
        Get
            Return _xAxisEnable
        End Get
        Set(ByVal Value As Boolean)
            _xAxisEnable = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("x轴的颜色"), DefaultValue("Green")> _
    Public Property XAxisColor() As Color
        Get
            Return _xAxisColor
        End Get
        Set(ByVal Value As Color)
            _xAxisColor = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("x轴的单位刻度的长度"), DefaultValue(10)> _
    Public Property XGraduate() As Integer
        Get
            Return _xGraduate
        End Get
        Set(ByVal Value As Integer)
            _xGraduate = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("x轴刻度线的高度"), DefaultValue(3.0F)> _
    Public Property XGraduateHeight() As Single
        Get
            Return _xGraduateHeight
        End Get
        Set(ByVal Value As Single)
            _xGraduateHeight = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("x轴刻度线是否上下都显示"), DefaultValue(True)> _
    Public Property XGraduateDouble() As Boolean
        Get
            Return _xGraduateDouble
        End Get
        Set(ByVal Value As Boolean)
            _xGraduateDouble = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("x轴中心线的值,相对于控件中心线的数值"), DefaultValue(0.0F)> _
    Public Property XMidValue() As Single
        Get
            Return _xMidValue
        End Get
        Set(ByVal Value As Single)
            _xMidValue = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("x轴上要显示的数值,如果为0,不显示"), DefaultValue(0)> _
        Public Property XGraduateLabel() As Integer
        Get
            Return _xGraduateLabel
        End Get
        Set(ByVal Value As Integer)
            _xGraduateLabel = Value
            _pictureBox.Refresh()
        End Set
    End Property

    <Category("网格"), Description("是否显示y轴"), DefaultValue(False)> _
    Public Property YAxisEnable() As Boolean
        Get
            Return _yAxisEnable
        End Get
        Set(ByVal Value As Boolean)
            _yAxisEnable = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("y轴的颜色"), DefaultValue("Green")> _
    Public Property YAxisColor() As Color
        Get
            Return _yAxisColor
        End Get
        Set(ByVal Value As Color)
            _yAxisColor = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("y轴的单位刻度的长度"), DefaultValue(10)> _
    Public Property YGraduate() As Integer
        Get
            Return _yGraduate
        End Get
        Set(ByVal Value As Integer)
            _yGraduate = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("y轴刻度线的长度"), DefaultValue(3.0F)> _
    Public Property YGraduateHeight() As Single
        Get
            Return _yGraduateHeight
        End Get
        Set(ByVal Value As Single)
            _yGraduateHeight = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("y轴刻度线是否左右都显示"), DefaultValue(True)> _
    Public Property YGraduateDouble() As Boolean
        Get
            Return _yGraduateDouble
        End Get
        Set(ByVal Value As Boolean)
            _yGraduateDouble = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("y轴中心线的值,相对于控件最左边坐标的数值"), DefaultValue(0)> _
    Public Property YMidValue() As Single
        Get
            Return _yMidValue
        End Get
        Set(ByVal Value As Single)
            _yMidValue = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("整个y轴对应的值"), DefaultValue(1)> _
    Public Property YScale() As Single
        Get
            Return _yScale
        End Get
        Set(ByVal Value As Single)
            _yScale = Value
            ' The new unit length takes effect on the next DrawItem, because no refresh is made
            ' here; e.g. height 150, margin 0 and value 2 give 37.5 pixels per unit.
            _yUnitLen = ((Me.Height / 2) - _gridMargin) / Value
        End Set
    End Property
    <Category("网格"), Description("y轴上要显示的数值,如果为0,不显示"), DefaultValue(0)> _
    Public Property YGraduateLabel() As Integer
        Get
            Return _yGraduateLabel
        End Get
        Set(ByVal Value As Integer)
            _yGraduateLabel = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("显示的数据数量"), DefaultValue(128)> _
    Public Property DataLen() As Integer
        Get
            Return _dataLen
        End Get
        Set(ByVal Value As Integer)
            _dataLen = Value
            ' ReDim without Preserve drops every stored sample and leaves Value + 1 zeros, so
            ' together with the count reset the curve starts again from empty.
            ReDim _data(Value)
            _currentLen = 0
            _xUnitLen = (Me.Width - (_gridMargin * 2)) / Value
        End Set
    End Property
    <Category("网格"), Description("边缘空白的大小"), DefaultValue(0.0F)> _
    Public Property GridMargin() As Single
        Get
            Return _gridMargin
        End Get
        Set(ByVal Value As Single)
            _gridMargin = Value
            _pictureBox.Refresh()
        End Set
    End Property
    <Category("网格"), Description("是否从左往右绘制"), DefaultValue(False)> _
    Public Property LeftToRight() As Boolean
        Get
            Return _leftToRight
        End Get
        Set(ByVal Value As Boolean)
            _leftToRight = Value
            _pictureBox.Refresh()
        End Set
    End Property
    Public ReadOnly Property XUnitLen() As Single
        Get
            Return _xUnitLen
        End Get
    End Property
    Public ReadOnly Property YUnitLen() As Single
        Get
            Return _yUnitLen
        End Get
    End Property
    Public Property YZero() As Single
        Get
            Return _yZero
        End Get
        Set(ByVal Value As Single)
            _yZero = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the live buffer, newest sample first, so writing into it changes what the next
    ''' DrawItem draws.
    ''' </summary>
    Public ReadOnly Property Data() As Single()
        Get
            Return _data
        End Get
    End Property
    Private Sub CurveCtrl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Upper bound _dataLen gives _dataLen + 1 zeroed elements, matching what the DataLen
        ' setter creates.
        ReDim _data(_dataLen)
        _data.Initialize()

        ' Runs the resize logic once by hand so the unit lengths and both bitmaps exist before the
        ' first DrawItem.
        CurveCtrl_SizeChanged(Nothing, Nothing)
    End Sub

    Private Sub CurveCtrl_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' Alpha 0 makes the picture box see-through, so the grid painted on the control behind it
        ' shows under the curve.
        Dim transparentColor As Color = Color.FromArgb(0, 255, 255, 255)


        _pictureBox.BackColor = transparentColor

        _xUnitLen = (Me.Width - (_gridMargin * 2)) / _dataLen
        _yUnitLen = ((Me.Height / 2) - _gridMargin) / _yScale

        ' The old bitmaps are disposed before being replaced; after a resize the curve layer is
        ' blank until the next DrawItem redraws it from _data.
        If _pictureBox.Image IsNot Nothing Then _pictureBox.Image.Dispose()
        If Me.BackgroundImage IsNot Nothing Then Me.BackgroundImage.Dispose()
        _pictureBox.Image = New Bitmap(Me.Width, Me.Height)
        Me.BackgroundImage = New Bitmap(Me.Width, Me.Height)
    End Sub

    Private Sub CurveCtrl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Me.SuspendLayout()

        Dim count As Integer
        Dim ig As Graphics
        Dim i As Integer
        Dim x1, x2, y1, y2 As Single

        Dim linePen As New Pen(_gridColor)


        ig = e.Graphics

        '绘制网格
        If _gridEnable Then
            If GridWidth <> 0.0F Then
                ' Assigning the Single quotient to an Integer rounds it; e.g. width 200, margin 0
                ' and cell 10 give 20, so lines fall at x = 0, 10 … 200.
                count = (Me.Width - (2 * _gridMargin)) / GridWidth
                y1 = _gridMargin
                y2 = Me.Height - _gridMargin
                For i = 0 To count
                    ig.DrawLine(linePen, i * _gridWidth + _gridMargin, y1, i * _gridWidth + _gridMargin, y2)
                Next
            End If

            If _gridHeight <> 0.0F Then
                count = (Me.Height - (2 * _gridMargin)) / _gridHeight
                x1 = _gridMargin
                x2 = Me.Width - _gridMargin
                For i = 0 To count
                    ig.DrawLine(linePen, x1, i * _gridHeight + _gridMargin, x2, i * _gridHeight + _gridMargin)
                Next
            End If
        End If

        '绘制X轴
        If XAxisEnable Then
            linePen.Color = _xAxisColor
            ' The axis row is Height / 2 - _xMidValue, so a positive XMidValue moves it up; the
            ' tick and curve code use the same formula.
            ig.DrawLine(linePen, _gridMargin, CSng(Me.Height) / 2 - _xMidValue, CSng(Me.Width) - _gridMargin, CSng(Me.Height) / 2 - _xMidValue)

            '绘制X轴的刻度
            If _xGraduate <> 0 And _xGraduateHeight <> 0.0F Then
                y1 = (Me.Height / 2 - _xGraduateHeight - _xMidValue)

                ' Ticks always reach _xGraduateHeight above the axis; with the double option they
                ' reach as far below it, otherwise they end on the axis.
                If _xGraduateDouble Then
                    y2 = Me.Height / 2 + _xGraduateHeight - _xMidValue
                Else
                    y2 = Me.Height / 2 - _xMidValue
                End If
                ' Ticks start at the Y axis and step right, then the second loop steps left; e.g.
                ' width 200, margin 0, YMidValue 50 and step 10 give ticks at 50 … 200 and then at
                ' 50 … 0, with the tick at 50 drawn by both loops.
                count = (Me.Width - (_gridMargin) - _yMidValue) / _xGraduate
                For i = 0 To count
                    ig.DrawLine(linePen, i * _xGraduate + _gridMargin + _yMidValue, y1, i * _xGraduate + _gridMargin + _yMidValue, y2)
                Next

                count = (_yMidValue / _xGraduate)
                For i = 0 To count
                    ig.DrawLine(linePen, _gridMargin + _yMidValue - i * _xGraduate, y1, _gridMargin + _yMidValue - i * _xGraduate, y2)
                Next

            End If
        End If

        '绘制y轴
        If YAxisEnable Then

            linePen.Color = _yAxisColor
            ' The Y axis is a vertical line _yMidValue pixels right of the left margin, spanning
            ' the height inside the margins.
            ig.DrawLine(linePen, _yMidValue + _gridMargin, _gridMargin, _yMidValue + _gridMargin, Me.Height - _gridMargin)
            '绘制Y轴刻度
            If _yGraduate <> 0 And _yGraduateHeight <> 0.0F Then
                ' Ticks always reach right of the axis; the double option extends them the same
                ' distance to the left.
                If _yGraduateDouble Then
                    x1 = _gridMargin + _yMidValue - _yGraduateHeight
                Else
                    x1 = _gridMargin + _yMidValue
                End If

                x2 = _gridMargin + _yMidValue + _yGraduateHeight

                ' Ticks step every _yGraduate pixels from the X axis, first down to the bottom, then
                ' up to the top.
                Dim mid As Integer = Me.Height / 2 - _xMidValue
                ' mid is rounded to a whole pixel because it is an Integer; it is the X axis row,
                ' so Y ticks are spaced from the X axis rather than from the top.
                count = (Me.Height - mid) / _yGraduate
                For i = 0 To count
                    ig.DrawLine(linePen, x1, i * _yGraduate + mid, x2, i * _yGraduate + mid)
                Next

                count = (mid) / _yGraduate
                For i = 0 To count
                    ig.DrawLine(linePen, x1, mid - i * _yGraduate, x2, mid - i * _yGraduate)
                Next
            End If

        End If

        ' One pen serves the grid and both axes by changing its color, so it is disposed only
        ' after all drawing is done.
        linePen.Dispose()
        Me.ResumeLayout()
    End Sub

    Public Sub DrawItem(ByVal value As Single)
        Dim ig As Graphics = Graphics.FromImage(_pictureBox.Image)
        Dim i As Integer
        Dim curvePen As New Pen(Me.ForeColor)
        ' The whole curve layer is cleared to the transparent back color and redrawn from every
        ' stored sample, not drawn one segment at a time.
        ig.Clear(_pictureBox.BackColor)


        ' A value above the current scale becomes the new scale, so that sample lands exactly at
        ' the top; DrawItem never lowers the scale.
        If _yScale < value Then
            YScale = value
        End If

        ' Shifting from the end down moves each sample one place older; the element at the last
        ' index is overwritten and lost.
        For i = _data.Length - 1 To 1 Step -1
            _data(i) = _data(i - 1)
        Next
        _data(0) = value


        ' With DataLen 128, after 200 calls _currentLen stays at 128, so 127 segments join samples
        ' 0 to 127.
        _currentLen += 1
        If _currentLen > _dataLen Then
            _currentLen = _dataLen
        End If

        ' Left to right puts the newest sample at the Y axis and older ones further right;
        ' otherwise the newest sits at the right margin and older ones run left.
        If _leftToRight Then
            For i = 1 To _currentLen - 1
                ' Example: height 150, _xMidValue 0 and 75 pixels per unit put a value of 0.5 at
                ' y = 75 - 37.5 = 37.5, and 0 on the X axis whatever the margin.
                ig.DrawLine(curvePen, _gridMargin + _yMidValue + (i - 1) * _xUnitLen, CSng(Me.Height) / 2 - _xMidValue - _data(i - 1) * _yUnitLen, _gridMargin + _yMidValue + i * _xUnitLen, CSng(Me.Height) / 2 - _xMidValue - _data(i) * _yUnitLen)
            Next
        Else
            For i = 1 To _currentLen - 1
                ' Segment i joins sample i - 1 to sample i, one _xUnitLen further left; e.g. width
                ' 300, margin 10 and 128 samples put the newest at x = 290 and index 127 at 290 -
                ' 127 × 2.1875 = 12.1875.
                ig.DrawLine(curvePen, CSng(Me.Width) - _gridMargin - (i - 1) * _xUnitLen, CSng(Me.Height) / 2 - _xMidValue - _data(i - 1) * _yUnitLen, CSng(Me.Width) - _gridMargin - i * _xUnitLen, CSng(Me.Height) / 2 - _xMidValue - _data(i) * _yUnitLen)
            Next
        End If

        curvePen.Dispose()
        ig.Dispose()
        ' Refresh repaints the picture box at once, so the new curve shows before DrawItem
        ' returns.
        _pictureBox.Refresh()
    End Sub

End Class
