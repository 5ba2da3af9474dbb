' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility), which is not
' to be had here: only the one member that the program calls.
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        ''' <summary>
        ''' Returns a new font of the given size in points, with the family and style of fntCurrent.
        ''' </summary>
        Public Function FontChangeSize(ByVal fntCurrent As System.Drawing.Font, ByVal sglSize As Single) As System.Drawing.Font
            Return New System.Drawing.Font(fntCurrent.FontFamily, sglSize, fntCurrent.Style, System.Drawing.GraphicsUnit.Point)
        End Function

    End Module

End Namespace
