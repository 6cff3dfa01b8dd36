''' <summary>
''' Converts between WPF RGB colors and an HSV structure that holds hue in degrees 0 to 360 and
''' saturation, value and alpha as fractions 0 to 1. The structure's shared functions do the color
''' math. The instance methods rescale each component linearly to and from a slider range whose
''' maximum is fixed at construction, and build horizontal gradient brushes by converting two HSV
''' colors to RGB.
''' </summary>
Public Class ColorAgent
    ''' <summary>
    ''' Fields are declared H, S, V, A, but FromAhsv takes alpha first.
    ''' </summary>
    Structure HsvColor
        Dim H As Single
        Dim S As Single
        Dim V As Single
        Dim A As Single

        Public Shared Function FromAhsv(ByVal A As Single, ByVal H As Single, ByVal S As Single, ByVal V As Single) As HsvColor
            Dim hsvColorValue As HsvColor
            hsvColorValue.A = A
            hsvColorValue.H = H
            hsvColorValue.S = S
            hsvColorValue.V = V
            Return hsvColorValue
        End Function

        Public Shared Function FromColor(ByVal rgbColor As System.Windows.Media.Color) As HsvColor
            Dim hsvColorValue As HsvColor
            ' Byte alpha becomes a fraction, e.g. 128 / 255 ≈ 0.502.
            hsvColorValue.A = rgbColor.A / 255

            Dim r, g, b As Double
            r = rgbColor.R / 255
            g = rgbColor.G / 255
            b = rgbColor.B / 255

            Dim Max, Min As Double
            Max = r
            If Max < g Then Max = g
            If Max < b Then Max = b

            Min = r
            If Min > g Then Min = g
            If Min > b Then Min = b

            hsvColorValue.V = Max
            ' Black returns early with hue left at its default 0, since no channel can pick a hue
            ' band.
            If Max = 0 Then
                hsvColorValue.S = 0
                hsvColorValue.V = 0
                Return hsvColorValue
            Else
                ' Saturation is the channel spread relative to the maximum, e.g. RGB(255,128,0)
                ' gives max 1, min 0, S = 1.
                hsvColorValue.S = (Max - Min) / Max
            End If
            If Max = Min Then
                hsvColorValue.H = 0
            Else
                ' The channel holding the maximum picks the 60-degree band, tested in order r, g,
                ' b so ties go to the earlier channel; RGB(255,128,0) takes this branch, H = 60 *
                ' (0.502 - 0) / 1 ≈ 30.1.
                If r = Max Then
                    hsvColorValue.H = 60 * (g - b) / (Max - Min)
                ElseIf g = Max Then
                    hsvColorValue.H = 60 * (2 + (b - r) / (Max - Min))
                Else
                    hsvColorValue.H = 60 * (4 + (r - g) / (Max - Min))
                End If
            End If
            ' Only the red branch can go negative (blue above green), e.g. RGB(255,0,128) gives
            ' about -30.1, wrapped to 329.9.
            If hsvColorValue.H < 0 Then
                hsvColorValue.H += 360.0
            End If

            Return hsvColorValue
        End Function

        Public Shared Function ToColor(ByVal hsvColorValue As HsvColor) As System.Windows.Media.Color
            Dim rgbColorValue As System.Windows.Media.Color
            ' Fix truncates rather than rounds, so 0.999 * 255 = 254.7 becomes 254; components are
            ' expected to lie in 0 to 1.
            rgbColorValue.A = CType(Fix(hsvColorValue.A * 255), Byte)
            If hsvColorValue.V = 0 Then
                rgbColorValue.R = 0
                rgbColorValue.G = 0
                rgbColorValue.B = 0
                Return rgbColorValue
            End If
            Dim totalV As Byte
            If hsvColorValue.S = 0 Then
                totalV = CType(Fix(hsvColorValue.V * 255), Byte)
                rgbColorValue.R = totalV
                rgbColorValue.G = totalV
                rgbColorValue.B = totalV
                Return rgbColorValue
            End If
            Dim t As Double
            ' Position within the current 60-degree band, e.g. H = 30 gives t = 0.5.
            t = (hsvColorValue.H Mod 60.0) / 60

            Dim v1, v2, v3 As Byte
            ' v1 is the lowest channel, v2 falls and v3 rises across the band; for H = 30, S = 1,
            ' V = 1 these are 0, 127 and 127.
            v1 = CType(Fix(hsvColorValue.V * (1 - hsvColorValue.S) * 255.0), Byte)
            v2 = CType(Fix(hsvColorValue.V * (1 - hsvColorValue.S * t) * 255), Byte)
            v3 = CType(Fix(hsvColorValue.V * (1 - hsvColorValue.S * (1 - t)) * 255), Byte)

            Dim sector As Double
            ' Integer band 0 to 5; a hue of exactly 360 gives 6 and is handled like 0.
            sector = Fix(hsvColorValue.H / 60.0)
            ' H = 30 lands here: R = 255, G = v3 = 127, B = v1 = 0.
            If sector = 0 OrElse sector = 6 Then
                rgbColorValue.R = CType(Fix(hsvColorValue.V * 255.0), Byte)
                rgbColorValue.G = v3
                rgbColorValue.B = v1
            ElseIf sector = 1 Then
                rgbColorValue.R = v2
                rgbColorValue.G = CType(Fix(hsvColorValue.V * 255.0), Byte)
                rgbColorValue.B = v1
            ElseIf sector = 2 Then
                rgbColorValue.R = v1
                rgbColorValue.G = CType(Fix(hsvColorValue.V * 255.0), Byte)
                rgbColorValue.B = v3
            ElseIf sector = 3 Then
                rgbColorValue.R = v1
                rgbColorValue.G = v2
                rgbColorValue.B = CType(Fix(hsvColorValue.V * 255.0), Byte)
            ElseIf sector = 4 Then
                rgbColorValue.R = v3
                rgbColorValue.G = v1
                rgbColorValue.B = CType(Fix(hsvColorValue.V * 255.0), Byte)
            ElseIf sector = 5 Then
                rgbColorValue.R = CType(Fix(hsvColorValue.V * 255.0), Byte)
                rgbColorValue.G = v1
                rgbColorValue.B = v2
            End If
            Return rgbColorValue
        End Function

        ''' <summary>
        ''' Saturation 0 sends ToColor down its gray path, so the hue of 1 has no effect on the
        ''' result.
        ''' </summary>
        Public Shared Function GetGrayScaleColor(ByVal value As Single, Optional ByVal alpha As Single = 1) As HsvColor
            Return HsvColor.FromAhsv(alpha, 1, 0, value)
        End Function
    End Structure

    ''' <summary>
    ''' Common maximum for every slider; a maximum of 0 makes the floating division in
    ''' ColorConvertFromSliderRange yield infinity or NaN.
    ''' </summary>
    Dim sliderMaxValue As Integer

    Public Sub New(Optional ByVal sliderMax As Integer = 100)
        sliderMaxValue = sliderMax
    End Sub

    ''' <summary>
    ''' Each slider value is divided by the maximum, and hue is then stretched to degrees; with
    ''' maximum 360, slider hue 180 stays 180 degrees and slider saturation 180 becomes 0.5.
    ''' </summary>
    Public Function ColorConvertFromSliderRange(ByVal hsvColorValue As HsvColor) As HsvColor
        Dim convertedValue As HsvColor
        convertedValue.A = hsvColorValue.A / sliderMaxValue
        convertedValue.H = CType((hsvColorValue.H / sliderMaxValue) * 360.0, Single)
        convertedValue.S = hsvColorValue.S / sliderMaxValue
        convertedValue.V = hsvColorValue.V / sliderMaxValue
        Return convertedValue
    End Function

    ''' <summary>
    ''' Inverse of ColorConvertFromSliderRange; with maximum 360, hue 240 stays 240 and saturation 1
    ''' becomes 360.
    ''' </summary>
    Public Function ColorConvertToSliderRange(ByVal hsvColorValue As HsvColor) As HsvColor
        Dim convertedValue As HsvColor
        convertedValue.A = hsvColorValue.A * sliderMaxValue
        convertedValue.H = CType((hsvColorValue.H / 360.0) * sliderMaxValue, Single)
        convertedValue.V = hsvColorValue.V * sliderMaxValue
        convertedValue.S = hsvColorValue.S * sliderMaxValue
        Return convertedValue
    End Function

    ''' <summary>
    ''' Gradient runs left to right along the vertical middle; each end is converted with ToColor,
    ''' so an end with V = 0 is black whatever its hue.
    ''' </summary>
    Public Function GetSliderColorBrush(ByVal leftColor As HsvColor, ByVal rightColor As HsvColor) As System.Windows.Media.LinearGradientBrush
        Dim brush As New System.Windows.Media.LinearGradientBrush
        brush.StartPoint = New System.Windows.Point(0, 0.5)
        brush.EndPoint = New System.Windows.Point(1, 0.5)
        With brush
            With .GradientStops
                .Add(New System.Windows.Media.GradientStop(HsvColor.ToColor(leftColor), 0))
                .Add(New System.Windows.Media.GradientStop(HsvColor.ToColor(rightColor), 1))
            End With
        End With
        Return brush
    End Function
End Class
