' A WPF user control that edits one color through hue, saturation, value and alpha sliders,
' keeping a Color dependency property, an HSV copy and an HTML hex string in step. The sliders and
' the Color, HsvColor and HtmlColor setters all feed the Color dependency property. Its callback
' rederives the HSV copy unless the change came from HSV, refreshes the sliders and gradients, and
' raises ColorChanged plus PropertyChanged for HtmlColor and HsvColor. Three flags break the
' loops: sliderEventLock ignores slider events while code sets slider values, skipRefreshSlider
' stops a slider move from writing back to the sliders, and colorChangedFromHsvValue keeps the HSV
' copy from being overwritten.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Windows
Imports System.Windows.Data

Public Class ColorMixer
    Implements INotifyPropertyChanged

    Enum ColorMixerMode
        HSV
        RGB
    End Enum

#Region "Events"
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    Delegate Sub ColorChangedEventHandler(ByVal colorValue As System.Windows.Media.Color)
    Public Event ColorChanged As ColorChangedEventHandler
#End Region

#Region "Private values"

    Dim agt As ColorAgent
    ''' <summary>
    ''' Multiplies the base maximum chosen in Init, e.g. 0.5 in HSV mode gives sliders that end at
    ''' 180.
    ''' </summary>
    Dim sliderRangeScaleValue As Single = 1
    Dim isAlphaCollapse As Boolean = False
    Dim sliderMaxValue As Integer
    Dim sliderEventLock As Boolean = False
    Dim skipRefreshSlider As Boolean = False
    ''' <summary>
    ''' Binds two-way by default and updates the source on each change, so a binding to Color
    ''' follows the sliders as they move.
    ''' </summary>
    Public Shared ReadOnly ColorProperty As DependencyProperty = DependencyProperty.Register(
            "Color",
            GetType(System.Windows.Media.Color),
            GetType(ColorMixer),
            New FrameworkPropertyMetadata() With {
            .BindsTwoWayByDefault = True,
            .DefaultUpdateSourceTrigger = UpdateSourceTrigger.PropertyChanged,
            .PropertyChangedCallback = New PropertyChangedCallback(AddressOf ColorPropertyChangedCallback)
            })
    ''' <summary>
    ''' Kept apart from Color because RGB loses hue when saturation or value is 0; FromColor then
    ''' reports hue 0.
    ''' </summary>
    Dim hsvColorValue As ColorAgent.HsvColor
    Dim colorChangedFromHsvValue As Boolean = False
#End Region

#Region "Public Property"

    ''' <summary>
    ''' Every set rebuilds the slider ranges through Init in its default HSV mode.
    ''' </summary>
    Public Property SliderRangeScale As Single
        Get
            Return sliderRangeScaleValue
        End Get
        Set(ByVal value As Single)
            sliderRangeScaleValue = value
            Init()
        End Set
    End Property

    Public Property AlphaCollapse As Boolean
        Get
            Return isAlphaCollapse
        End Get
        Set(ByVal value As Boolean)
            ' The flag lets this run only once, so row 3 is removed at most once; setting False
            ' later leaves everything collapsed.
            If value = True AndAlso isAlphaCollapse = False Then
                LabelAlpha.Visibility = Windows.Visibility.Collapsed
                RectangleAlphaBack.Visibility = Windows.Visibility.Collapsed
                RectangleAlphaFront.Visibility = Windows.Visibility.Collapsed
                SliderAlpha.Visibility = Windows.Visibility.Collapsed
                isAlphaCollapse = True
                MainGrid.RowDefinitions.RemoveAt(3)
            End If
        End Set
    End Property

#End Region

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Private Sub ColorMixer_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
        ' Starting color is opaque pure blue: hue 240 lands in band 4 with t = 0, giving R = 0, G
        ' = 0, B = 255.
        hsvColorValue = ColorAgent.HsvColor.FromAhsv(1, 240, 1, 1)
        Init()
    End Sub

#Region "Init"

    ''' <summary>
    ''' Base maximum 360 or 255 times the scale, truncated, e.g. 360 * 0.75 = 270; a large step is a
    ''' sixth of it, 60 hue degrees at maximum 360. The lock keeps slider events raised while ranges
    ''' change from rebuilding the color.
    ''' </summary>
    Public Sub Init(Optional ByVal mode As ColorMixerMode = ColorMixerMode.HSV)
        sliderEventLock = True
        Dim maxValue As Integer
        Select Case mode
            Case ColorMixerMode.HSV
                maxValue = 360
            Case ColorMixerMode.RGB
                maxValue = 255
        End Select
        sliderMaxValue = CType(Fix(maxValue * sliderRangeScaleValue), Integer)
        agt = New ColorAgent(sliderMaxValue)
        Dim largeChangeValue As Double = sliderMaxValue / 6
        SliderHue.Maximum = sliderMaxValue
        SliderSaturation.Maximum = sliderMaxValue
        SliderValue.Maximum = sliderMaxValue
        SliderAlpha.Maximum = sliderMaxValue
        SliderHue.LargeChange = largeChangeValue
        SliderSaturation.LargeChange = largeChangeValue
        SliderValue.LargeChange = largeChangeValue
        SliderAlpha.LargeChange = largeChangeValue
        sliderEventLock = False
        RefreshSlider()
    End Sub

#End Region

#Region "Update"

    Private Sub ColorMixer_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

    End Sub

    ''' <summary>
    ''' Writes the HSV copy into the sliders under the lock, then repaints the gradient tracks; it
    ''' is skipped during a slider move because the sliders already hold the values.
    ''' </summary>
    Private Sub RefreshSlider()
        If skipRefreshSlider = True Then
            Exit Sub
        End If
        sliderEventLock = True
        Dim sliderHsvColor As ColorAgent.HsvColor
        sliderHsvColor = agt.ColorConvertToSliderRange(hsvColorValue)
        SliderHue.Value = sliderHsvColor.H
        SliderSaturation.Value = sliderHsvColor.S
        SliderValue.Value = sliderHsvColor.V
        SliderAlpha.Value = sliderHsvColor.A
        sliderEventLock = False
        ColorGradientUpdateHsv()
        ColorGradientUpdateAlpha()
    End Sub

    ''' <summary>
    ''' Both tracks end at the current hue at full saturation and value, so only hue affects them:
    ''' saturation runs from white and value from black.
    ''' </summary>
    Private Sub ColorGradientUpdateHsv()
        Dim white As ColorAgent.HsvColor = ColorAgent.HsvColor.GetGrayScaleColor(1)
        Dim black As ColorAgent.HsvColor = ColorAgent.HsvColor.GetGrayScaleColor(0)
        Dim saturationColor As ColorAgent.HsvColor = ColorAgent.HsvColor.FromAhsv(1, hsvColorValue.H, 1, 1)
        RectangleSaturation.Fill = agt.GetSliderColorBrush(white, saturationColor)
        RectangleValue.Fill = agt.GetSliderColorBrush(black, saturationColor)
    End Sub

    ''' <summary>
    ''' Paints the current color fading from transparent to opaque over the alpha track; nothing is
    ''' painted while alpha is collapsed.
    ''' </summary>
    Private Sub ColorGradientUpdateAlpha()
        If isAlphaCollapse = True Then
            Exit Sub
        End If
        Dim left As ColorAgent.HsvColor = hsvColorValue
        Dim right As ColorAgent.HsvColor = hsvColorValue
        left.A = 0
        right.A = 1
        RectangleAlphaFront.Fill = agt.GetSliderColorBrush(left, right)
    End Sub

    ''' <summary>
    ''' Both notified properties derive from the color, so they are refreshed on every change.
    ''' </summary>
    Private Sub OnColorChanged()
        RaiseEvent ColorChanged(Color)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("HtmlColor"))
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs("HsvColor"))
    End Sub
#End Region

#Region "Color change"

    Public Property Color As System.Windows.Media.Color
        Get
            Dim value = Me.GetValue(ColorProperty)
            If value Is Nothing Then
                Return Nothing
            Else
                Return CType(value, System.Windows.Media.Color)
            End If
        End Get
        Set(ByVal value As System.Windows.Media.Color)
            Me.SetValue(ColorProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' Runs only when the stored Color actually changes. An HSV-originated change keeps its own HSV
    ''' copy; any other change converts the new RGB value.
    ''' </summary>
    Private Shared Sub ColorPropertyChangedCallback(d As System.Windows.DependencyObject, e As System.Windows.DependencyPropertyChangedEventArgs)
        Dim mixer As ColorMixer = d
        If mixer.colorChangedFromHsvValue = False Then
            mixer.hsvColorValue = ColorAgent.HsvColor.FromColor(CType(e.NewValue, Windows.Media.Color))
        End If
        mixer.RefreshSlider()
        mixer.OnColorChanged()
    End Sub

    Public Property HsvColor As ColorAgent.HsvColor
        Get
            Return hsvColorValue
        End Get
        Set(ByVal value As ColorAgent.HsvColor)
            ' The flag is set before Color is assigned so the callback keeps this value; e.g. H =
            ' 120, S = 0, V = 0.5 becomes gray, and rederiving it from RGB would reset hue to 0.
            hsvColorValue = value
            colorChangedFromHsvValue = True
            ' An equal RGB color raises no property callback, so the refresh and notice are made here.
            If ColorAgent.HsvColor.ToColor(hsvColorValue) = Color Then
                RefreshSlider()
                OnColorChanged()
            End If
            Color = ColorAgent.HsvColor.ToColor(hsvColorValue)
            colorChangedFromHsvValue = False
        End Set
    End Property

    Public Property HtmlColor As String
        Get
            ' Yields #AARRGGBB; with alpha collapsed the alpha pair is dropped, e.g. #FF0000FF
            ' becomes #0000FF.
            Dim returnValue As String = Color.ToString().Trim("{}".ToCharArray())
            If isAlphaCollapse = True Then
                returnValue = "#" & returnValue.Substring(3)
            End If
            Return returnValue
        End Get
        Set(ByVal value As String)
            ' Accepts six or eight hex digits with an optional leading #; any other string is
            ' ignored without change. Six digits convert to an opaque color and eight are read as
            ' ARGB.
            Dim pattern As String = "^\#?[0-9a-f][0-9a-f][0-9a-f][0-9a-f][0-9a-f][0-9a-f]([0-9a-f][0-9a-f])?$"
            If Regex.IsMatch(value, pattern, RegexOptions.IgnoreCase) = False Then
                Exit Property
            End If
            If value.StartsWith("#") = False Then
                value = "#" & value
            End If
            Color = CType(System.Windows.Media.ColorConverter.ConvertFromString(value), Windows.Media.Color)
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Builds the color from the sliders. With alpha collapsed, alpha is forced to the maximum,
    ''' i.e. opaque. With maximum 360, sliders hue 90, saturation 360, value 180 and alpha 360 give
    ''' H 90, S 1, V 0.5, A 1.
    ''' </summary>
    Private Sub Slider_ValueChanged(sender As Object, e As System.Windows.RoutedPropertyChangedEventArgs(Of Double)) Handles SliderValue.ValueChanged, SliderSaturation.ValueChanged, SliderHue.ValueChanged, SliderAlpha.ValueChanged
        If sliderEventLock = True Then
            Exit Sub
        End If
        Dim alphaValue As Double = If(isAlphaCollapse = True, SliderAlpha.Maximum, SliderAlpha.Value)
        Dim sliderHsvColor As New ColorAgent.HsvColor
        sliderHsvColor = ColorAgent.HsvColor.FromAhsv(alphaValue, SliderHue.Value, SliderSaturation.Value, SliderValue.Value)
        hsvColorValue = agt.ColorConvertFromSliderRange(sliderHsvColor)
        colorChangedFromHsvValue = True
        skipRefreshSlider = True
        ' The callback still raises the change events but skips RefreshSlider, so the gradients
        ' are repainted below. If the RGB result equals the current Color, no callback runs and no
        ' event is raised even though the HSV copy changed.
        Color = ColorAgent.HsvColor.ToColor(hsvColorValue)
        ColorGradientUpdateHsv()
        ColorGradientUpdateAlpha()
        skipRefreshSlider = False
        colorChangedFromHsvValue = False
    End Sub

End Class
