' Stand-in for the outside VU meter control library (VU_MeterLibrary), which no package registry
' serves. It holds only the members the program sets, and draws the level as a row of LEDs in
' three colour bands, lit in proportion to Level / LevelMax, under the meter's text.

Public Enum MeterScale
    Analog
    Log10
End Enum

Public Class VuMeter
    Inherits Control

    Private levelValue As Integer

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property AnalogMeter As Boolean
    Public Property DialBackground As Color
    Public Property DialTextNegative As Color
    Public Property DialTextPositive As Color
    Public Property DialTextZero As Color
    Public Property Led1ColorOff As Color
    Public Property Led1ColorOn As Color
    Public Property Led1Count As Integer
    Public Property Led2ColorOff As Color
    Public Property Led2ColorOn As Color
    Public Property Led2Count As Integer
    Public Property Led3ColorOff As Color
    Public Property Led3ColorOn As Color
    Public Property Led3Count As Integer
    Public Property LedSize As Size
    Public Property LedSpace As Integer
    Public Property LevelMax As Integer
    Public Property MeterScale As MeterScale
    Public Property NeedleColor As Color
    Public Property PeakHold As Boolean
    Public Property Peakms As Integer
    Public Property PeakNeedleColor As Color
    Public Property ShowDialOnly As Boolean
    Public Property ShowLedPeak As Boolean
    Public Property ShowTextInDial As Boolean
    Public Property TextInDial As String()
    Public Property UseLedLight As Boolean
    Public Property VerticalBar As Boolean
    Public Property VuText As String

    Public Property Level As Integer
        Get
            Return levelValue
        End Get
        Set(ByVal value As Integer)
            If value <> levelValue Then
                levelValue = value
                Invalidate()
            End If
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim count As Integer = Led1Count + Led2Count + Led3Count
        Dim lit As Integer = 0
        If LevelMax > 0 Then lit = CInt(Math.Round(count * Math.Min(Math.Max(levelValue, 0), LevelMax) / LevelMax))
        Dim pitch As Integer = LedSize.Width + LedSpace
        Dim left As Integer = Math.Max(0, (ClientSize.Width - (count * pitch - LedSpace)) \ 2)
        Dim top As Integer = Math.Max(0, (ClientSize.Height - LedSize.Height) \ 2)

        e.Graphics.Clear(DialBackground)
        TextRenderer.DrawText(e.Graphics, VuText, Font, New Rectangle(0, 0, ClientSize.Width, top), ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.Bottom)
        For i As Integer = 0 To count - 1
            Dim colour As Color
            If i < Led1Count Then
                colour = If(i < lit, Led1ColorOn, Led1ColorOff)
            ElseIf i < Led1Count + Led2Count Then
                colour = If(i < lit, Led2ColorOn, Led2ColorOff)
            Else
                colour = If(i < lit, Led3ColorOn, Led3ColorOff)
            End If
            Using brush As New SolidBrush(colour)
                e.Graphics.FillRectangle(brush, left + i * pitch, top, LedSize.Width, LedSize.Height)
            End Using
        Next
    End Sub
End Class
