Imports System.Drawing.Imaging
Imports System.IO

Namespace Global.melralin.solutions.Rtf

    Public Module Helpers

        ' The image as an RTF picture (PNG), shown at 96 dots an inch.
        Public Function GetRtfImage(ByVal img As Image) As String
            Dim png As New MemoryStream
            img.Save(png, ImageFormat.Png)
            Return "{\pict\pngblip\picw" & img.Width & "\pich" & img.Height & "\picwgoal" & img.Width * 15 & "\pichgoal" & img.Height * 15 & " " &
                BitConverter.ToString(png.ToArray()).Replace("-", "") & "}"
        End Function

    End Module

End Namespace
