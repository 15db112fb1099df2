''' <summary>
''' Builds tiny 9x9 pixel glyphs: index 1 gives a light gray box with a plus sign, index 2 gives a
''' white box with a minus sign, and any other index gives Nothing. Each glyph is painted in order:
''' fill, then border, then marks, so each step overwrites the one before.
''' </summary>
Public Class clsTP_Graphics

    Public Function CreateGraphics(ByVal Index As Integer) As Image
        Dim lColorRahmen As Color = Color.FromArgb(144, 144, 144)
        Dim lColorClosed As Color = Color.FromArgb(224, 224, 224)
        Dim lColorCheck As Color = Color.FromArgb(80, 80, 80)

        ' The marks span pixels 2 to 6 and cross at 4, the center of the 9-pixel size, leaving one
        ' blank pixel inside the border on every side.
        Dim bmp As New Bitmap(9, 9)

        If Index = 1 Then 'TPOpenClose 
            p_Hintergrund(bmp, lColorClosed)
            p_Rahmen(bmp, lColorRahmen)
            For i As Integer = 2 To 6
                bmp.SetPixel(i, 4, lColorCheck)
            Next
            For i As Integer = 2 To 6
                bmp.SetPixel(4, i, lColorCheck)
            Next

        ElseIf Index = 2 Then 'TPCheckBox
            p_Hintergrund(bmp, Color.White)
            p_Rahmen(bmp, lColorRahmen)
            For i As Integer = 2 To 6
                bmp.SetPixel(i, 4, lColorCheck)
            Next

        Else
            ' Callers must handle Nothing for any index other than 1 or 2.
            Return Nothing
        End If


        Return bmp
    End Function

    Private Sub p_Hintergrund(ByVal bmp As Bitmap, ByVal Farbe As Color)
        For i As Integer = 0 To bmp.Width - 1
            For j As Integer = 0 To bmp.Height - 1
                bmp.SetPixel(i, j, Farbe)
            Next
        Next
    End Sub

    Private Sub p_Rahmen(ByVal bmp As Bitmap, ByVal Farbe As Color)
        ' The last valid pixel index is size minus 1, so for 9 pixels the edges sit at 0 and 8 and
        ' each corner gets painted twice.
        Dim lBreite As Integer = bmp.Width - 1
        Dim lHoehe As Integer = bmp.Height - 1
        For i As Integer = 0 To lBreite     'oberer Rand
            bmp.SetPixel(i, 0, Farbe)
        Next
        For i As Integer = 0 To lBreite     'unterer Rand
            bmp.SetPixel(i, lHoehe, Farbe)
        Next

        For i As Integer = 0 To lHoehe     'linker Rand
            bmp.SetPixel(0, i, Farbe)
        Next
        For i As Integer = 0 To lHoehe     'rechter Rand
            bmp.SetPixel(lBreite, i, Farbe)
        Next

    End Sub
End Class
