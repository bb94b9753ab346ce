' Stand-in for the .NET Framework chart control (System.Windows.Forms.DataVisualization.Charting),
' because Mono's throws NotImplementedException as soon as a ChartArea is added. Written from its
' callers, frmProbResult and its designer: only the types and members they use. The Chart draws a
' plain column chart of its first series and can save that drawing as an image.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO

Namespace Global.System.Windows.Forms.DataVisualization.Charting

    Public Enum ChartValueType
        Auto
        [Double]
        [String]
    End Enum

    Public Enum ChartDashStyle
        NotSet
        Dash
        Solid
    End Enum

    Public Enum TickMarkStyle
        None
        OutsideArea
        InsideArea
    End Enum

    Public Enum AxisEnabled
        Auto
        [True]
        [False]
    End Enum

    Public Enum LabelOutsidePlotAreaStyle
        [Partial]
        No
    End Enum

    ''' <summary>A collection that reports every change (the added item, or Nothing) to its owner.</summary>
    Public Class ChartElementCollection(Of T)
        Inherits Collection(Of T)

        Private ReadOnly mChanged As Action(Of T)

        Friend Sub New(changed As Action(Of T))
            mChanged = changed
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item)
            mChanged(item)
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As T)
            MyBase.SetItem(index, item)
            mChanged(item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            mChanged(Nothing)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            mChanged(Nothing)
        End Sub
    End Class

    ''' <summary>
    ''' Items here can be found only by position. Unlike the .NET chart control, these collections
    ''' take no name as an index and have no FindByName.
    ''' </summary>
    Public Class SeriesCollection
        Inherits ChartElementCollection(Of Series)

        Friend Sub New(owner As Chart)
            MyBase.New(Sub(s)
                           If s IsNot Nothing Then s.Owner = owner
                           owner.Invalidate()
                       End Sub)
        End Sub

        Public Overloads Function Add(name As String) As Series
            ' A name that another series already uses is accepted here, whereas the .NET chart
            ' control throws an ArgumentException for a duplicate name.
            Dim s As New Series With {.Name = name}
            Add(s)
            Return s
        End Function
    End Class

    Public Class DataPoint
        Public Property AxisLabel As String = ""
        Public Property YValues As Double() = {0.0}
    End Class

    Public Class DataPointCollection
        Inherits ChartElementCollection(Of DataPoint)

        Friend Sub New(owner As Series)
            MyBase.New(Sub(p) owner.Changed())
        End Sub

        ''' <summary>Adds a point whose X value is shown as its label under the column.</summary>
        Public Function AddXY(xValue As Object, ParamArray yValue As Object()) As Integer
            Dim ys(yValue.Length - 1) As Double
            For i As Integer = 0 To yValue.Length - 1
                ys(i) = Convert.ToDouble(yValue(i))
            Next
            Add(New DataPoint With {.AxisLabel = Convert.ToString(xValue), .YValues = ys})
            Return Count - 1
        End Function
    End Class

    Public Class SmartLabelStyle
        Public Property AllowOutsidePlotArea As LabelOutsidePlotAreaStyle = LabelOutsidePlotAreaStyle.[Partial]
    End Class

    Public Class Series
        Friend Owner As Chart
        Private mColor As Color = Color.Empty
        Private mShowValue As Boolean

        Public Sub New()
            Points = New DataPointCollection(Me)
        End Sub

        Public Property Name As String = ""
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        Public Property XValueType As ChartValueType
        Public Property YValueType As ChartValueType
        Public Property IsVisibleInLegend As Boolean = True
        Public ReadOnly Property SmartLabelStyle As New SmartLabelStyle
        Public ReadOnly Property Points As DataPointCollection

        Public Property Color As Color
            Get
                Return mColor
            End Get
            Set(value As Color)
                mColor = value
                Changed()
            End Set
        End Property

        Public Property IsValueShownAsLabel As Boolean
            Get
                Return mShowValue
            End Get
            Set(value As Boolean)
                mShowValue = value
                Changed()
            End Set
        End Property

        Friend Sub Changed()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub
    End Class

    Public Class Legend
        Public Property Name As String = ""
    End Class

    Public Class Grid
        Public Property Enabled As Boolean = True
        Public Property LineColor As Color = Color.Black
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
    End Class

    Public Class TickMark
        Public Property Enabled As Boolean = True
        Public Property TickMarkStyle As TickMarkStyle = TickMarkStyle.OutsideArea
    End Class

    Public Class LabelStyle
        Public Property Enabled As Boolean = True
    End Class

    Public Class Axis
        Private ReadOnly mArea As ChartArea
        Private mTitle As String = ""

        Friend Sub New(area As ChartArea)
            mArea = area
        End Sub

        Public Property TitleFont As Font
        Public Property Enabled As AxisEnabled = AxisEnabled.Auto
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MajorTickMark As New TickMark

        Public Property Title As String
            Get
                Return mTitle
            End Get
            Set(value As String)
                mTitle = If(value, "")
                If mArea.Owner IsNot Nothing Then mArea.Owner.Invalidate()
            End Set
        End Property
    End Class

    Public Class ChartArea
        Friend Owner As Chart

        Public Sub New()
            AxisX = New Axis(Me)
            AxisY = New Axis(Me)
            AxisX2 = New Axis(Me)
            AxisY2 = New Axis(Me)
        End Sub

        Public Property Name As String = ""
        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisY As Axis
        Public ReadOnly Property AxisX2 As Axis
        Public ReadOnly Property AxisY2 As Axis
    End Class

    Public Class BorderSkin
        Public Property PageColor As Color = Color.White
    End Class

    ''' <summary>
    ''' Draws the first series of the first chart area as columns: Y runs from zero to a round value
    ''' at or above the largest point, with dashed or solid grid lines as the Y axis' MajorGrid says.
    ''' </summary>
    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            BackColor = Color.White
            ChartAreas = New ChartElementCollection(Of ChartArea)(
                Sub(a)
                    If a IsNot Nothing Then a.Owner = Me
                    Invalidate()
                End Sub)
            Series = New SeriesCollection(Me)
            ' Legends are only kept and never drawn, unlike the .NET chart control, which draws a
            ' legend that lists the series.
            Legends = New ChartElementCollection(Of Legend)(Sub(l) Invalidate())
        End Sub

        Public ReadOnly Property ChartAreas As ChartElementCollection(Of ChartArea)
        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Legends As ChartElementCollection(Of Legend)
        Public Property BorderlineColor As Color = Color.Black
        Public ReadOnly Property BorderSkin As New BorderSkin

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub

        ''' <summary>The axis range is worked out from the data on every drawing, so this only redraws.</summary>
        Public Sub ResetAutoValues()
            Invalidate()
        End Sub

        Public Sub SaveImage(fileName As String, format As ImageFormat)
            Using bmp = RenderBitmap()
                bmp.Save(fileName, format)
            End Using
        End Sub

        Public Sub SaveImage(imageStream As Stream, format As ImageFormat)
            Using bmp = RenderBitmap()
                bmp.Save(imageStream, format)
            End Using
        End Sub

        Private Function RenderBitmap() As Bitmap
            Dim bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
            Using g = Graphics.FromImage(bmp)
                Render(g, New Rectangle(0, 0, bmp.Width, bmp.Height))
            End Using
            Return bmp
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Render(e.Graphics, ClientRectangle)
        End Sub

        Private Sub Render(g As Graphics, bounds As Rectangle)
            Using back As New SolidBrush(BackColor)
                g.FillRectangle(back, bounds)
            End Using
            If ChartAreas.Count = 0 Then Return
            Dim area = ChartAreas(0)
            ' Only the first series of the first chart area is drawn, and always as columns. The
            ' .NET chart control draws every series in every area with that series' own chart
            ' type.
            Dim s = If(Series.Count > 0, Series(0), Nothing)
            Dim n = If(s Is Nothing, 0, s.Points.Count)
            Const pad As Single = 8

            ' Values and the Y scale: zero up to a round step count above the largest value.
            Dim values(n - 1) As Double, labels(n - 1) As String
            Dim maxValue As Double = 0
            For i As Integer = 0 To n - 1
                Dim p = s.Points(i)
                ' A negative Y value gives a zero-height column here, while the .NET chart control
                ' draws it below the zero line.
                values(i) = If(p.YValues.Length > 0, Math.Max(0.0, p.YValues(0)), 0.0)
                If Double.IsNaN(values(i)) OrElse Double.IsInfinity(values(i)) Then values(i) = 0
                labels(i) = p.AxisLabel
                maxValue = Math.Max(maxValue, values(i))
            Next
            If maxValue <= 0 Then maxValue = 1
            Dim rawStep = maxValue / 5
            Dim magnitude = Math.Pow(10, Math.Floor(Math.Log10(rawStep)))
            Dim fraction = rawStep / magnitude
            Dim yStep = magnitude * If(fraction <= 1, 1, If(fraction <= 2, 2, If(fraction <= 5, 5, 10)))
            Dim steps = CInt(Math.Ceiling(maxValue / yStep - 0.000001))
            Dim yTop = steps * yStep

            Dim font = Me.Font
            Dim xTitleFont = If(area.AxisX.TitleFont, font)
            Dim yTitleFont = If(area.AxisY.TitleFont, font)
            Dim fontH = font.GetHeight(g)

            ' Margins around the plot area.
            Dim yTitleH = If(area.AxisY.Title = "", 0.0F, yTitleFont.GetHeight(g) + 4)
            Dim xTitleH = If(area.AxisX.Title = "", 0.0F, xTitleFont.GetHeight(g) + 4)
            Dim yLabelW As Single = 0
            If area.AxisY.LabelStyle.Enabled Then
                For k As Integer = 0 To steps
                    yLabelW = Math.Max(yLabelW, g.MeasureString((k * yStep).ToString("G6"), font).Width)
                Next
            End If
            Dim left = bounds.Left + pad + yTitleH + yLabelW + 4
            Dim right = bounds.Right - pad
            Dim slot = (right - left) / Math.Max(n, 1)
            Dim xLabelW As Single = 0
            If area.AxisX.LabelStyle.Enabled Then
                For Each l In labels
                    xLabelW = Math.Max(xLabelW, g.MeasureString(l, font).Width)
                Next
            End If
            ' Labels wider than their column slot are turned to read upwards.
            Dim rotate = xLabelW > slot
            Dim xLabelH = If(Not area.AxisX.LabelStyle.Enabled, 0.0F,
                             If(rotate, Math.Min(xLabelW, bounds.Height / 3.0F), fontH))
            Dim top = bounds.Top + pad + fontH
            Dim bottom = bounds.Bottom - pad - xTitleH - xLabelH - 4
            Dim plot As New RectangleF(left, top, right - left, bottom - top)
            If plot.Width <= 1 OrElse plot.Height <= 1 Then Return

            Dim centre As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            Dim textBrush = New SolidBrush(ForeColor)

            ' Y grid lines, tick marks and labels.
            Dim yGrid = area.AxisY.MajorGrid
            For k As Integer = 0 To steps
                Dim yy = plot.Bottom - CSng(k / steps) * plot.Height
                If k > 0 AndAlso yGrid.Enabled AndAlso yGrid.LineDashStyle <> ChartDashStyle.NotSet Then
                    Using pen As New Pen(yGrid.LineColor)
                        If yGrid.LineDashStyle = ChartDashStyle.Dash Then pen.DashStyle = DashStyle.Dash
                        g.DrawLine(pen, plot.Left, yy, plot.Right, yy)
                    End Using
                End If
                DrawTick(g, area.AxisY.MajorTickMark, plot.Left, yy, -1, 0)
                If area.AxisY.LabelStyle.Enabled Then
                    Dim r As New RectangleF(bounds.Left, yy - fontH / 2, plot.Left - 4 - bounds.Left, fontH)
                    g.DrawString((k * yStep).ToString("G6"), font, textBrush, r,
                                 New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center})
                End If
            Next

            ' Columns and their X labels.
            Dim colour = If(s Is Nothing OrElse s.Color.IsEmpty, Color.SteelBlue, s.Color)
            Using brush As New SolidBrush(colour)
                For i As Integer = 0 To n - 1
                    Dim cx = plot.Left + slot * (i + 0.5F)
                    Dim h = CSng(values(i) / yTop) * plot.Height
                    g.FillRectangle(brush, cx - slot * 0.4F, plot.Bottom - h, slot * 0.8F, h)
                    If i > 0 Then DrawTick(g, area.AxisX.MajorTickMark, plot.Left + slot * i, plot.Bottom, 0, 1)
                    If Not area.AxisX.LabelStyle.Enabled Then Continue For
                    If rotate Then
                        Dim state = g.Save()
                        g.TranslateTransform(cx, plot.Bottom + 4)
                        g.RotateTransform(-90)
                        g.DrawString(labels(i), font, textBrush, New RectangleF(-xLabelH, -fontH / 2, xLabelH, fontH),
                                     New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center,
                                                            .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap})
                        g.Restore(state)
                    Else
                        g.DrawString(labels(i), font, textBrush, New RectangleF(cx - slot / 2, plot.Bottom + 4, slot, fontH), centre)
                    End If
                Next
            End Using

            ' Axis lines; the secondary axes, when enabled, close the plot area into a frame.
            g.DrawLine(Pens.Black, plot.Left, plot.Top, plot.Left, plot.Bottom)
            g.DrawLine(Pens.Black, plot.Left, plot.Bottom, plot.Right, plot.Bottom)
            If area.AxisX2.Enabled = AxisEnabled.True Then g.DrawLine(Pens.Black, plot.Left, plot.Top, plot.Right, plot.Top)
            If area.AxisY2.Enabled = AxisEnabled.True Then g.DrawLine(Pens.Black, plot.Right, plot.Top, plot.Right, plot.Bottom)

            ' Values above the columns, drawn after the frame so that a full-height column's value stays readable.
            If s IsNot Nothing AndAlso s.IsValueShownAsLabel Then
                For i As Integer = 0 To n - 1
                    Dim cx = plot.Left + slot * (i + 0.5F)
                    Dim h = CSng(values(i) / yTop) * plot.Height
                    g.DrawString(values(i).ToString("G6"), font, textBrush,
                                 New RectangleF(cx - 200, plot.Bottom - h - fontH - 2, 400, fontH), centre)
                Next
            End If

            ' Axis titles: X centred under the labels, Y turned to read upwards at the left edge.
            If xTitleH > 0 Then
                g.DrawString(area.AxisX.Title, xTitleFont, textBrush,
                             New RectangleF(plot.Left, bounds.Bottom - pad - xTitleH, plot.Width, xTitleH), centre)
            End If
            If yTitleH > 0 Then
                Dim state = g.Save()
                g.TranslateTransform(bounds.Left + pad, plot.Top + plot.Height / 2)
                g.RotateTransform(-90)
                g.DrawString(area.AxisY.Title, yTitleFont, textBrush,
                             New RectangleF(-plot.Height / 2, 0, plot.Height, yTitleH), centre)
                g.Restore(state)
            End If
            textBrush.Dispose()
        End Sub

        ''' <summary>A short tick at (x, y); (dx, dy) points out of the plot area.</summary>
        Private Shared Sub DrawTick(g As Graphics, tick As TickMark, x As Single, y As Single, dx As Single, dy As Single)
            If Not tick.Enabled OrElse tick.TickMarkStyle = TickMarkStyle.None Then Return
            Dim sign = If(tick.TickMarkStyle = TickMarkStyle.InsideArea, -5, 5)
            g.DrawLine(Pens.Black, x, y, x + dx * sign, y + dy * sign)
        End Sub
    End Class

End Namespace
