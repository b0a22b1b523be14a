' Stand-in for Dundas.Gauges.WinControl (gauge control), which the project needs and no registry here serves.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Xml.Serialization

Namespace Dundas.Gauges.WinControl

    Public Enum ResizeMode
        AutoFit
    End Enum

    Public Enum BackFrameShape
        Circular
        Rectangular
    End Enum

    Public Enum BackFrameStyle
        None
        Simple
    End Enum

    ' Base of every stored element: a name and an optional image file with a transparent colour.
    Public Class NamedElement
        Public Property Name As String = ""
        Public Property Image As String = ""
        <XmlIgnore()> Public Property ImageTransColor As Color = Color.Empty
        <Browsable(False)> Public Property ImageTransArgb As Integer
            Get
                Return ImageTransColor.ToArgb()
            End Get
            Set(ByVal v As Integer)
                ImageTransColor = Color.FromArgb(v)
            End Set
        End Property
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    Public Class NamedList(Of T As NamedElement)
        Inherits List(Of T)
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As T
            Get
                Return Find(Function(x) x.Name = name)
            End Get
        End Property
    End Class

    Public Class BackFrame
        Inherits NamedElement
        Public Property FrameShape As BackFrameShape = BackFrameShape.Circular
        Public Property FrameStyle As BackFrameStyle = BackFrameStyle.Simple
        <XmlIgnore()> Public Property BorderColor As Color = Color.DimGray
        <Browsable(False)> Public Property BorderArgb As Integer
            Get
                Return BorderColor.ToArgb()
            End Get
            Set(ByVal v As Integer)
                BorderColor = Color.FromArgb(v)
            End Set
        End Property
    End Class

    Public Class GaugeScale
        Inherits NamedElement
        Public Property Minimum As Double = 0
        Public Property Maximum As Double = 100
    End Class

    ' A positioned element; X, Y, Width and Height are percentages of the container.
    Public Class GaugeBase
        Inherits NamedElement
        Public Property X As Single = 0
        Public Property Y As Single = 0
        Public Property Width As Single = 100
        Public Property Height As Single = 100
        Public Property Value As Double
        Public Property BackFrame As New BackFrame
        Friend Function Area(ByVal r As Rectangle) As RectangleF
            Return New RectangleF(r.X + r.Width * X / 100, r.Y + r.Height * Y / 100, r.Width * Width / 100, r.Height * Height / 100)
        End Function
    End Class

    Public Class LinearPointer
        Inherits NamedElement
        Public Property Value As Double
    End Class

    Public Class CircularPointer
        Inherits LinearPointer
        Public Property CapImage As String = ""
        <XmlIgnore()> Public Property CapImageTransColor As Color = Color.Empty
        <Browsable(False)> Public Property CapTransArgb As Integer
            Get
                Return CapImageTransColor.ToArgb()
            End Get
            Set(ByVal v As Integer)
                CapImageTransColor = Color.FromArgb(v)
            End Set
        End Property
    End Class

    Public Class LinearGauge
        Inherits GaugeBase
        Public Sub New()
            BackFrame.FrameShape = BackFrameShape.Rectangular
        End Sub
        Public ReadOnly Property Pointers As New NamedList(Of LinearPointer)
        Public ReadOnly Property Scales As New NamedList(Of GaugeScale)
    End Class

    Public Class CircularGauge
        Inherits GaugeBase
        Public ReadOnly Property Pointers As New NamedList(Of CircularPointer)
        Public ReadOnly Property Scales As New NamedList(Of GaugeScale)
    End Class

    Public Class StateIndicator
        Inherits GaugeBase
    End Class

    Public Class NumericIndicator
        Inherits GaugeBase
    End Class

    Public Class GaugeImage
        Inherits GaugeBase
        Public Property ResizeMode As ResizeMode
    End Class

    Public Class InputValue
        Inherits NamedElement
    End Class

    ' Everything a template file holds.
    Public Class GaugeLayout
        Public ReadOnly Property LinearGauges As New NamedList(Of LinearGauge)
        Public ReadOnly Property CircularGauges As New NamedList(Of CircularGauge)
        Public ReadOnly Property StateIndicators As New NamedList(Of StateIndicator)
        Public ReadOnly Property NumericIndicators As New NamedList(Of NumericIndicator)
        Public ReadOnly Property Images As New NamedList(Of GaugeImage)
        Public ReadOnly Property Values As New NamedList(Of InputValue)
        Public Property BackFrame As New BackFrame With {.FrameStyle = BackFrameStyle.None}
        Public Property TopImage As String = ""
        Public Property TopTransArgb As Integer
    End Class

    Public Class GaugeSerializer
        Private ReadOnly _owner As GaugeContainer
        Private Shared ReadOnly _xs As New XmlSerializer(GetType(GaugeLayout))
        Friend Sub New(ByVal owner As GaugeContainer)
            _owner = owner
        End Sub
        Public Sub Save(ByVal fileName As String)
            Using s As New FileStream(fileName, FileMode.Create)
                _xs.Serialize(s, _owner.Template)
            End Using
        End Sub
        Public Sub Load(ByVal fileName As String)
            Using s As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                _owner.Template = CType(_xs.Deserialize(s), GaugeLayout)
            End Using
            _owner.Invalidate()
        End Sub
    End Class

    Public Class GaugeContainer
        Inherits Control
        Implements ISupportInitialize

        Private _layout As New GaugeLayout
        Private ReadOnly _cache As New Dictionary(Of String, Image)

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
            Serializer = New GaugeSerializer(Me)
        End Sub

        Friend Property Template As GaugeLayout
            Get
                Return _layout
            End Get
            Set(ByVal v As GaugeLayout)
                _layout = v
                Invalidate()
            End Set
        End Property
        Public ReadOnly Property Serializer As GaugeSerializer
        Public Property InternalBackgroundPaint As Boolean = True
        Public ReadOnly Property LinearGauges As NamedList(Of LinearGauge)
            Get
                Return _layout.LinearGauges
            End Get
        End Property
        Public ReadOnly Property CircularGauges As NamedList(Of CircularGauge)
            Get
                Return _layout.CircularGauges
            End Get
        End Property
        Public ReadOnly Property StateIndicators As NamedList(Of StateIndicator)
            Get
                Return _layout.StateIndicators
            End Get
        End Property
        Public ReadOnly Property NumericIndicators As NamedList(Of NumericIndicator)
            Get
                Return _layout.NumericIndicators
            End Get
        End Property
        Public ReadOnly Property Images As NamedList(Of GaugeImage)
            Get
                Return _layout.Images
            End Get
        End Property
        Public ReadOnly Property Values As NamedList(Of InputValue)
            Get
                Return _layout.Values
            End Get
        End Property
        Public ReadOnly Property BackFrame As BackFrame
            Get
                Return _layout.BackFrame
            End Get
        End Property
        Public Property TopImage As String
            Get
                Return _layout.TopImage
            End Get
            Set(ByVal v As String)
                _layout.TopImage = v
                Invalidate()
            End Set
        End Property
        Public Property TopImageTransColor As Color
            Get
                Return Color.FromArgb(_layout.TopTransArgb)
            End Get
            Set(ByVal v As Color)
                _layout.TopTransArgb = v.ToArgb()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ' Draws an image file (kept once loaded) into r, keying out the transparent colour; False when there is none.
        Private Function DrawFile(ByVal g As Graphics, ByVal file As String, ByVal trans As Color, ByVal r As RectangleF) As Boolean
            If String.IsNullOrEmpty(file) Then Return False
            Dim img As Image = Nothing
            If Not _cache.TryGetValue(file, img) Then
                If System.IO.File.Exists(file) Then img = Image.FromFile(file)
                _cache(file) = img
            End If
            If img Is Nothing Then Return False
            Using ia As New ImageAttributes
                If trans.A <> 0 Then ia.SetColorKey(trans, trans)
                g.DrawImage(img, Rectangle.Round(r), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, ia)
            End Using
            Return True
        End Function

        Private Sub DrawFrame(ByVal g As Graphics, ByVal f As BackFrame, ByVal r As RectangleF)
            If DrawFile(g, f.Image, f.ImageTransColor, r) OrElse f.FrameStyle = BackFrameStyle.None Then Return
            Using p As New Pen(f.BorderColor, 2)
                If f.FrameShape = BackFrameShape.Circular Then g.DrawEllipse(p, r) Else g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height)
            End Using
        End Sub

        Private Shared Function Fraction(ByVal v As Double, ByVal scales As NamedList(Of GaugeScale)) As Single
            Dim mn As Double = 0, mx As Double = 100
            If scales.Count > 0 Then mn = scales(0).Minimum : mx = scales(0).Maximum
            If mx = mn Then Return 0
            Return CSng(Math.Max(0, Math.Min(1, (v - mn) / (mx - mn))))
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim all As Rectangle = ClientRectangle
            DrawFrame(g, BackFrame, New RectangleF(0, 0, all.Width - 1, all.Height - 1))
            For Each im As GaugeImage In Images
                DrawFile(g, im.Image, im.ImageTransColor, im.Area(all))
            Next
            For Each cg As CircularGauge In CircularGauges
                Dim r As RectangleF = cg.Area(all)
                Dim d As Single = Math.Min(r.Width, r.Height) - 4
                Dim c As New PointF(r.X + r.Width / 2, r.Y + r.Height / 2)
                Dim sq As New RectangleF(c.X - d / 2, c.Y - d / 2, d, d)
                DrawFrame(g, cg.BackFrame, sq)
                For i As Integer = 0 To 10
                    Dim a As Double = (135 + 27 * i) * Math.PI / 180
                    g.DrawLine(Pens.Black, c.X + CSng(Math.Cos(a)) * d * 0.42F, c.Y + CSng(Math.Sin(a)) * d * 0.42F, c.X + CSng(Math.Cos(a)) * d * 0.48F, c.Y + CSng(Math.Sin(a)) * d * 0.48F)
                Next
                For Each p As CircularPointer In cg.Pointers
                    Dim ang As Single = 135 + 270 * Fraction(p.Value, cg.Scales)
                    Dim st As GraphicsState = g.Save()
                    g.TranslateTransform(c.X, c.Y)
                    g.RotateTransform(ang + 90)
                    If Not DrawFile(g, p.Image, p.ImageTransColor, New RectangleF(-d * 0.04F, -d * 0.45F, d * 0.08F, d * 0.45F)) Then
                        Using pn As New Pen(Color.Red, Math.Max(2, d / 60))
                            g.DrawLine(pn, 0, 0, 0, -d * 0.42F)
                        End Using
                    End If
                    g.Restore(st)
                    If Not DrawFile(g, p.CapImage, p.CapImageTransColor, New RectangleF(c.X - d * 0.05F, c.Y - d * 0.05F, d * 0.1F, d * 0.1F)) Then g.FillEllipse(Brushes.Black, c.X - 4, c.Y - 4, 8, 8)
                Next
                g.DrawString(cg.Name, Font, Brushes.Black, c.X - g.MeasureString(cg.Name, Font).Width / 2, c.Y + d / 5)
            Next
            For Each lg As LinearGauge In LinearGauges
                Dim r As RectangleF = lg.Area(all)
                r.Inflate(-4, -4)
                DrawFrame(g, lg.BackFrame, r)
                Dim horiz As Boolean = r.Width >= r.Height
                For Each p As LinearPointer In lg.Pointers
                    Dim f As Single = Fraction(p.Value, lg.Scales)
                    Dim b As RectangleF = If(horiz, New RectangleF(r.X, r.Y + r.Height / 4, r.Width * f, r.Height / 2), New RectangleF(r.X + r.Width / 4, r.Bottom - r.Height * f, r.Width / 2, r.Height * f))
                    If Not DrawFile(g, p.Image, p.ImageTransColor, b) Then g.FillRectangle(Brushes.SteelBlue, b)
                Next
                g.DrawString(lg.Name, Font, Brushes.Black, r.X + 2, r.Y + 2)
            Next
            For Each si As StateIndicator In StateIndicators
                Dim r As RectangleF = si.Area(all)
                Dim d As Single = Math.Min(r.Width, r.Height) - 4
                Dim sq As New RectangleF(r.X + (r.Width - d) / 2, r.Y + (r.Height - d) / 2, d, d)
                If Not DrawFile(g, si.Image, si.ImageTransColor, sq) Then g.FillEllipse(If(si.Value <> 0, Brushes.LimeGreen, Brushes.Gray), sq)
                DrawFrame(g, si.BackFrame, sq)
            Next
            For Each ni As NumericIndicator In NumericIndicators
                Dim r As RectangleF = ni.Area(all)
                r.Inflate(-2, -2)
                g.FillRectangle(Brushes.Black, r)
                Using f As New Font(FontFamily.GenericMonospace, Math.Max(6, r.Height / 2), GraphicsUnit.Pixel), sf As New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
                    g.DrawString(ni.Value.ToString("0.##"), f, Brushes.Lime, r, sf)
                End Using
            Next
            DrawFile(g, TopImage, TopImageTransColor, New RectangleF(0, 0, all.Width, all.Height))
        End Sub
    End Class

End Namespace

Namespace Dundas.Gauges.Wizard

    ' A plain editor: a list of the container's elements, buttons to add or remove them, and a property grid.
    Public Class DundasGaugeWizardForm
        Inherits Form
        Private _gc As WinControl.GaugeContainer
        Private ReadOnly _list As New ListBox With {.Dock = DockStyle.Left, .Width = 180}
        Private ReadOnly _props As New PropertyGrid With {.Dock = DockStyle.Fill}
        Private ReadOnly _bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}

        Public Sub New()
            Text = "Gauge Wizard"
            Size = New Size(640, 480)
            Controls.AddRange(New Control() {_props, _list, _bar})
            For Each k As String In {"Circular", "Linear", "State", "Numeric", "Image", "Remove"}
                Dim b As New Button With {.Text = k, .Tag = k}
                AddHandler b.Click, AddressOf OnButton
                _bar.Controls.Add(b)
            Next
            AddHandler _list.SelectedIndexChanged, Sub() _props.SelectedObject = _list.SelectedItem
            AddHandler _props.PropertyValueChanged, Sub()
                                                        _gc.Invalidate()
                                                        _list.Items(_list.SelectedIndex) = _list.SelectedItem
                                                    End Sub
        End Sub

        ' editExisting False starts a new, empty template in the container.
        Public Sub SetGaugeControl(ByVal gc As WinControl.GaugeContainer, ByVal editExisting As Boolean)
            _gc = gc
            If Not editExisting Then
                Dim n As New WinControl.GaugeLayout
                n.Values.AddRange(gc.Values)
                gc.Template = n
            End If
            Fill()
        End Sub

        Private Sub Fill()
            _list.Items.Clear()
            Dim L As WinControl.GaugeLayout = _gc.Template
            For Each o As IEnumerable In New IEnumerable() {L.CircularGauges, L.LinearGauges, L.StateIndicators, L.NumericIndicators, L.Images}
                For Each x As Object In o
                    _list.Items.Add(x)
                Next
            Next
            _gc.Invalidate()
        End Sub

        Private Sub OnButton(ByVal sender As Object, ByVal e As EventArgs)
            Dim L As WinControl.GaugeLayout = _gc.Template
            Dim n As Integer = _list.Items.Count + 1
            Dim added As Object = Nothing
            Select Case CStr(CType(sender, Button).Tag)
                Case "Circular"
                    Dim g As New WinControl.CircularGauge With {.Name = "CircularGauge" & n}
                    g.Scales.Add(New WinControl.GaugeScale With {.Name = "Default"})
                    g.Pointers.Add(New WinControl.CircularPointer With {.Name = "Default"})
                    L.CircularGauges.Add(g) : added = g
                Case "Linear"
                    Dim g As New WinControl.LinearGauge With {.Name = "LinearGauge" & n}
                    g.Scales.Add(New WinControl.GaugeScale With {.Name = "Default"})
                    g.Pointers.Add(New WinControl.LinearPointer With {.Name = "Default"})
                    L.LinearGauges.Add(g) : added = g
                Case "State"
                    added = New WinControl.StateIndicator With {.Name = "StateIndicator" & n}
                    L.StateIndicators.Add(added)
                Case "Numeric"
                    added = New WinControl.NumericIndicator With {.Name = "NumericIndicator" & n}
                    L.NumericIndicators.Add(added)
                Case "Image"
                    added = New WinControl.GaugeImage With {.Name = "Image" & n}
                    L.Images.Add(added)
                Case Else
                    Dim s As Object = _list.SelectedItem
                    For Each o As IList In New IList() {L.CircularGauges, L.LinearGauges, L.StateIndicators, L.NumericIndicators, L.Images}
                        o.Remove(s)
                    Next
            End Select
            Fill()
            If added IsNot Nothing Then _list.SelectedItem = added
        End Sub
    End Class

End Namespace
