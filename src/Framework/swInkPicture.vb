Imports Microsoft.Ink
Imports melralin.solutions.globals.swglobals

Namespace Global.melralin.solutions.inkcontrols

    ' An InkPicture whose ink is kept in ZColumnName (InkData). Off a tablet PC the ink is drawn
    ' through an overlay on the picture (_inkOverlay) that holds the picture's own ink.
    Public Class swInkPicture
        Inherits InkPicture

        Public _inkOverlay As InkOverlay
        Public Property ZColumnName As String
        Public Property ZControlId As Integer
        Public Property ZTableName As String

        Public Sub New()
            If Not gRunningOnTabletPC Then
                _inkOverlay = New InkOverlay(Me)
                _inkOverlay.Ink = Ink
                _inkOverlay.Enabled = True
            End If
        End Sub

        ' The saved ink, or DBNull when there is none.
        Public Property InkData() As Object
            Get
                If Ink.Strokes.Count = 0 Then Return DBNull.Value
                Return Ink.Save()
            End Get
            Set(ByVal Value As Object)
                Ink.Strokes.Clear()
                If TypeOf Value Is Byte() Then Ink.Load(Value)
                Invalidate()
            End Set
        End Property

        ' The picture with its ink drawn on it, down to the lowest stroke.
        Public Function GenerateCombinedImage() As Image
            Dim bmp As New Bitmap(Width, Math.Max(1, Ink.Strokes.GetBoundingBox().Bottom + 10))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                If Image IsNot Nothing Then g.DrawImage(Image, 0, 0)
                Call New Renderer().Draw(g, Ink.Strokes)
            End Using
            Return bmp
        End Function
    End Class

End Namespace
