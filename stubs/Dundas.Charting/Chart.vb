' Stand-in for Dundas.Charting.WinControl.Chart (GDI+ chart control) that the project needs because no registry serves it.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Namespace Dundas.Charting.WinControl
    Public Class Chart
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private Shared ReadOnly Palettes As Color()() = {
            New Color() {Color.BlueViolet, Color.MediumOrchid, Color.RoyalBlue, Color.MediumVioletRed, Color.Blue, Color.Orchid, Color.Purple},
            New Color() {Color.Sienna, Color.Chocolate, Color.DarkRed, Color.Peru, Color.Brown, Color.SandyBrown, Color.Maroon},
            New Color() {Color.RoyalBlue, Color.Orange, Color.Crimson, Color.Teal, Color.Gray, Color.Navy, Color.ForestGreen},
            New Color() {Color.DodgerBlue, Color.Gold, Color.Tomato, Color.MediumSeaGreen, Color.Orchid, Color.SkyBlue},
            New Color() {Color.Sienna, Color.OliveDrab, Color.Goldenrod, Color.DarkKhaki, Color.Peru, Color.SaddleBrown},
            New Color() {Color.SteelBlue, Color.Firebrick, Color.OliveDrab, Color.Indigo, Color.Teal, Color.DarkOrange},
            New Color() {Color.Gold, Color.Red, Color.DeepPink, Color.Crimson, Color.DarkOrange, Color.Magenta, Color.OrangeRed},
            New Color() {Color.DimGray, Color.Gray, Color.DarkGray, Color.Black, Color.Silver, Color.SlateGray},
            New Color() {Color.LightSteelBlue, Color.PeachPuff, Color.LightPink, Color.PaleGreen, Color.Khaki, Color.Thistle},
            New Color() {Color.SkyBlue, Color.LimeGreen, Color.MediumOrchid, Color.LightCoral, Color.SteelBlue, Color.YellowGreen},
            New Color() {Color.SeaGreen, Color.MediumAquamarine, Color.SteelBlue, Color.DarkCyan, Color.CadetBlue, Color.MediumSeaGreen}}

        Private _palette As ChartColorPalette = ChartColorPalette.Dundas
        Private _initializing, _pending As Boolean
        Private _dragStart As Point?, _dragEnd As Point
        Private _tip As ToolTip, _tipText As String = ""

        Public Event AxisViewChanged As EventHandler(Of ViewEventArgs)
        Public Event GetToolTipText As EventHandler(Of ToolTipEventArgs)

        Public Sub New()
            ChartAreas = New ChartAreaCollection(Me)
            Series = New SeriesCollection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public ReadOnly Property ChartAreas As ChartAreaCollection
        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Legends As New LegendCollection
        Public ReadOnly Property BorderSkin As New BorderSkin
        Public Property BorderLineColor As Color = Color.Empty
        Public Property SuppressExceptions As Boolean
        Public Property BackImage As String = ""
        Public Property Palette As ChartColorPalette
            Get
                Return _palette
            End Get
            Set(value As ChartColorPalette)
                _palette = value : Changed()
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            _initializing = True
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            _initializing = False : Changed()
        End Sub

        ' Reads the template's root Palette attribute, if any; other settings stay as they are.
        Public Sub LoadTemplate(path As String)
            If Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException(path)
            Dim doc As New Xml.XmlDocument
            doc.Load(path)
            Dim p As ChartColorPalette
            If [Enum].TryParse(doc.DocumentElement.GetAttribute("Palette"), True, p) Then Palette = p
            Changed()
        End Sub

        Public Sub SaveAsImage(path As String, format As ChartImageFormat)
            Using bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height)), g As Graphics = Graphics.FromImage(bmp)
                Render(g, New Rectangle(0, 0, bmp.Width, bmp.Height), False)
                bmp.Save(path, ImageFormat.Bmp)
            End Using
        End Sub

        Friend Sub Changed()
            If _initializing OrElse Not IsHandleCreated Then Return
            If Not InvokeRequired Then Invalidate() : Return
            If _pending Then Return
            _pending = True
            BeginInvoke(New MethodInvoker(Sub()
                                              _pending = False : Invalidate()
                                          End Sub))
        End Sub

        Friend Function AreaOf(s As Series) As ChartArea
            For Each a As ChartArea In ChartAreas
                If a.Name = s.ChartArea Then Return a
            Next
            Return If(ChartAreas.Count > 0, ChartAreas(0), Nothing)
        End Function

        Friend Function SeriesColor(s As Series) As Color
            If Not s.Color.IsEmpty Then Return s.Color
            Dim p As Color() = Palettes(CInt(_palette))
            Return p(Math.Max(0, Series.IndexOf(s)) Mod p.Length)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Try
                Render(e.Graphics, ClientRectangle, True)
            Catch ex As Exception When SuppressExceptions
            End Try
        End Sub

        Private Sub Render(g As Graphics, bounds As Rectangle, onScreen As Boolean)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim r As RectangleF = bounds
            If BorderSkin.SkinStyle = BorderSkinStyle.Emboss Then
                g.Clear(BorderSkin.PageColor)
                r.Inflate(-3, -3)
                If r.Width < 1 OrElse r.Height < 1 Then Return
                Using br As New LinearGradientBrush(r, BorderSkin.FrameBackColor, BorderSkin.FrameBackGradientEndColor, 90.0F)
                    g.FillRectangle(br, r)
                End Using
                r.Inflate(-6, -6)
            End If
            If r.Width < 1 OrElse r.Height < 1 Then Return
            Using br As New SolidBrush(BackColor) : g.FillRectangle(br, r) : End Using
            If BackImage <> "" AndAlso IO.File.Exists(BackImage) Then
                Using img As Image = Image.FromFile(BackImage) : g.DrawImage(img, r) : End Using
            End If
            If Not BorderLineColor.IsEmpty Then
                Using pn As New Pen(BorderLineColor) : g.DrawRectangle(pn, r.X, r.Y, r.Width - 1, r.Height - 1) : End Using
            End If
            r.Inflate(-4, -4)
            r = DrawLegend(g, r)
            For Each a As ChartArea In ChartAreas
                Dim ar As RectangleF = a.Position.Resolve(bounds)
                If a.Position.Auto Then
                    ar = r
                    a.Position.SetComputed(New RectangleF((r.X - bounds.X) * 100 / bounds.Width, (r.Y - bounds.Y) * 100 / bounds.Height, r.Width * 100 / bounds.Width, r.Height * 100 / bounds.Height))
                End If
                a.Draw(g, ar)
            Next
            If onScreen AndAlso _dragStart.HasValue Then
                For Each a As ChartArea In ChartAreas
                    If Not a.Inner.Contains(_dragStart.Value) Then Continue For
                    Dim sel As RectangleF = a.Inner
                    If a.CursorX.UserSelection Then sel.X = Math.Min(_dragStart.Value.X, _dragEnd.X) : sel.Width = Math.Abs(_dragEnd.X - _dragStart.Value.X)
                    If a.CursorY.UserSelection Then sel.Y = Math.Min(_dragStart.Value.Y, _dragEnd.Y) : sel.Height = Math.Abs(_dragEnd.Y - _dragStart.Value.Y)
                    sel.Intersect(a.Inner)
                    Using br As New SolidBrush(Color.FromArgb(60, Color.Gray)) : g.FillRectangle(br, sel) : End Using
                    Exit For
                Next
            End If
        End Sub

        ' Draws the first legend (series swatches and names) and returns the space left for the areas.
        Private Function DrawLegend(g As Graphics, r As RectangleF) As RectangleF
            If Legends.Count = 0 Then Return r
            Dim lg As Legend = Legends(0), items As New List(Of Series), total As Single = 8
            For Each s As Series In Series
                If s.ShowInLegend AndAlso s.Enabled Then items.Add(s) : total += 26 + g.MeasureString(If(s.LegendText <> "", s.LegendText, s.Name), Font).Width
            Next
            If items.Count = 0 Then Return r
            Dim h As Single = Font.Height + 8
            Dim x As Single = If(lg.Alignment = StringAlignment.Near, r.X, If(lg.Alignment = StringAlignment.Far, r.Right - total, r.X + (r.Width - total) / 2))
            Dim box As New RectangleF(Math.Max(r.X, x), r.Y, Math.Min(total, r.Width), h)
            If lg.ShadowOffset > 0 Then
                Using br As New SolidBrush(Color.FromArgb(80, Color.Black)) : g.FillRectangle(br, box.X + lg.ShadowOffset, box.Y + lg.ShadowOffset, box.Width, box.Height) : End Using
            End If
            Using br As New SolidBrush(lg.BackColor) : g.FillRectangle(br, box) : End Using
            If Not lg.BorderColor.IsEmpty Then
                Using pn As New Pen(lg.BorderColor) : g.DrawRectangle(pn, box.X, box.Y, box.Width, box.Height) : End Using
            End If
            x = box.X + 6
            For Each s As Series In items
                Dim t As String = If(s.LegendText <> "", s.LegendText, s.Name)
                Using br As New SolidBrush(SeriesColor(s)) : g.FillRectangle(br, x, box.Y + 5, 16, h - 10) : End Using
                Using br As New SolidBrush(ForeColor) : g.DrawString(t, Font, br, x + 20, box.Y + 4) : End Using
                x += 26 + g.MeasureString(t, Font).Width
            Next
            Return RectangleF.FromLTRB(r.Left, r.Top + h + 4, r.Right, r.Bottom)
        End Function

        ' The nearest non-empty data point within 6 pixels of (x, y).
        Private Function HitTest(x As Integer, y As Integer) As HitTestResult
            Dim res As New HitTestResult, best As Double = 36
            For Each a As ChartArea In ChartAreas
                If Not a.Inner.Contains(x, y) Then Continue For
                a.Freeze(True)
                For Each s As Series In a.SeriesList()
                    Dim ax As Axis = If(s.XAxisType = AxisType.Secondary, a.AxisX2, a.AxisX), ay As Axis = If(s.YAxisType = AxisType.Secondary, a.AxisY2, a.AxisY)
                    For i As Integer = 0 To s.Points.Count - 1
                        Dim p As DataPoint = s.Points(i)
                        If p.IsEmpty Then Continue For
                        Dim dx As Double = ax.ToPixel(p.XValue, a.Inner) - x, dy As Double = ay.ToPixel(p.YValues(0), a.Inner) - y
                        If dx * dx + dy * dy < best Then best = dx * dx + dy * dy : res = New HitTestResult With {.ChartElementType = ChartElementType.DataPoint, .Series = s, .PointIndex = i}
                    Next
                Next
                a.Freeze(False)
            Next
            Return res
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            For Each a As ChartArea In ChartAreas
                If Not a.Inner.Contains(e.Location) Then Continue For
                If a.CursorX.UserEnabled Then a.CursorX.Position = a.AxisX.FromPixel(e.X, a.Inner)
                If a.CursorY.UserEnabled Then a.CursorY.Position = a.AxisY.FromPixel(e.Y, a.Inner)
            Next
            _dragStart = e.Location : _dragEnd = e.Location
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _dragStart.HasValue Then _dragEnd = e.Location : Invalidate() : Return
            Dim args As New ToolTipEventArgs With {.HitTestResult = HitTest(e.X, e.Y)}
            RaiseEvent GetToolTipText(Me, args)
            If args.Text <> _tipText Then
                _tipText = args.Text
                If _tip Is Nothing Then _tip = New ToolTip
                _tip.SetToolTip(Me, _tipText)
            End If
        End Sub

        ' A drag across an area with cursor selection zooms its zoomable axes to the dragged range.
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If Not _dragStart.HasValue Then Return
            Dim s As Point = _dragStart.Value
            _dragStart = Nothing : Invalidate()
            For Each a As ChartArea In ChartAreas
                If Not a.Inner.Contains(s) Then Continue For
                If a.CursorX.UserSelection AndAlso a.AxisX.View.Zoomable AndAlso Math.Abs(e.X - s.X) > 4 Then
                    a.AxisX.View.Zoom(a.AxisX.FromPixel(s.X, a.Inner), a.AxisX.FromPixel(e.X, a.Inner))
                    RaiseEvent AxisViewChanged(Me, New ViewEventArgs)
                End If
                If a.CursorY.UserSelection AndAlso a.AxisY.View.Zoomable AndAlso Math.Abs(e.Y - s.Y) > 4 Then
                    a.AxisY.View.Zoom(a.AxisY.FromPixel(s.Y, a.Inner), a.AxisY.FromPixel(e.Y, a.Inner))
                    RaiseEvent AxisViewChanged(Me, New ViewEventArgs)
                End If
            Next
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _tip IsNot Nothing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
