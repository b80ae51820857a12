''' <summary>
''' Colour conversion for graph subsets: a colour from alpha, hue (degrees), saturation and
''' brightness (0 to 1 each; brightness 0.5 gives the pure hue).
''' </summary>
Module ConvertColors

    Public Function ColorFromAhsb(ByVal alpha As Integer, ByVal hue As Double, ByVal saturation As Double, ByVal brightness As Double) As Color
        Dim chroma As Double = (1 - Math.Abs(2 * brightness - 1)) * saturation
        Dim h As Double = ((hue Mod 360) + 360) Mod 360 / 60
        Dim x As Double = chroma * (1 - Math.Abs(h Mod 2 - 1))
        Dim r, g, b As Double
        Select Case Math.Floor(h)
            Case 0 : r = chroma : g = x
            Case 1 : r = x : g = chroma
            Case 2 : g = chroma : b = x
            Case 3 : g = x : b = chroma
            Case 4 : r = x : b = chroma
            Case Else : r = chroma : b = x
        End Select
        Dim m As Double = brightness - chroma / 2
        Return Color.FromArgb(alpha, CInt((r + m) * 255), CInt((g + m) * 255), CInt((b + m) * 255))
    End Function

End Module
