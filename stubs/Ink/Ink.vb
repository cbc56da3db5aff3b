' Stand-in for the Tablet PC ink API (Microsoft.Ink), which is Windows only: the members that
' swnotes calls. Mouse strokes are collected on a control and drawn there, kept in points of the
' control, saved and loaded as bytes, erased stroke by stroke, and recognised by tesseract.
Imports System.Drawing.Imaging

Namespace Microsoft.Ink

    ''' <summary>
    ''' Only Ink and Delete here; the Microsoft.Ink enum also has Select.
    ''' </summary>
    Public Enum InkOverlayEditingMode
        Ink
        Delete
    End Enum

    ' Each stroke is its points.
    Public Class Strokes
        Inherits List(Of List(Of Point))

        ''' <summary>
        ''' Gives the box in control pixels, where Microsoft.Ink gives it in ink space (HIMETRIC,
        ''' hundredths of a millimetre).
        ''' </summary>
        Public Function GetBoundingBox() As Rectangle
            Dim points = SelectMany(Function(s) s).ToList()
            If points.Count = 0 Then Return Rectangle.Empty
            Dim left = points.Min(Function(p) p.X), top = points.Min(Function(p) p.Y)
            Return New Rectangle(left, top, points.Max(Function(p) p.X) - left + 1, points.Max(Function(p) p.Y) - top + 1)
        End Function

        ' The text recognised in the strokes: tesseract reads a picture of them; "" without it.
        Public Overrides Function ToString() As String
            If Count = 0 Then Return ""
            Dim box = GetBoundingBox()
            box.Inflate(20, 20)
            Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".png")
            Using picture As New Bitmap(box.Width, box.Height), g = Graphics.FromImage(picture)
                g.Clear(Color.White)
                g.TranslateTransform(-box.X, -box.Y)
                Call New Renderer().Draw(g, Me)
                picture.Save(file, ImageFormat.Png)
            End Using
            Try
                Using tesseract = Process.Start(New ProcessStartInfo("tesseract", """" & file & """ stdout") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                    Return tesseract.StandardOutput.ReadToEnd().Trim()
                End Using
            Catch ex As System.ComponentModel.Win32Exception
                Return ""
            Finally
                IO.File.Delete(file)
            End Try
        End Function
    End Class

    Public Class Ink
        Public ReadOnly Property Strokes As New Strokes

        ''' <summary>
        ''' Writes its own layout of counts and Int32 coordinates; Microsoft.Ink saves Ink
        ''' Serialized Format by default, so bytes from one do not load into the other.
        ''' </summary>
        Public Function Save() As Byte()
            Dim data As New MemoryStream
            Dim w As New BinaryWriter(data)
            w.Write(Strokes.Count)
            For Each stroke In Strokes
                w.Write(stroke.Count)
                For Each p In stroke
                    w.Write(p.X)
                    w.Write(p.Y)
                Next
            Next
            Return data.ToArray()
        End Function

        Public Sub Load(ByVal data As Byte())
            Dim r As New BinaryReader(New MemoryStream(data))
            Strokes.Clear()
            For i = 1 To r.ReadInt32()
                Dim stroke As New List(Of Point)
                For j = 1 To r.ReadInt32()
                    stroke.Add(New Point(r.ReadInt32(), r.ReadInt32()))
                Next
                Strokes.Add(stroke)
            Next
        End Sub
    End Class

    Public Class Renderer
        Public Sub Draw(ByVal g As Graphics, ByVal strokes As Strokes)
            ' Uses one black pen 3 pixels wide for every stroke and leaves out strokes of a single
            ' point; Microsoft.Ink draws each stroke with its own drawing attributes.
            Using pen As New Pen(Color.Black, 3)
                For Each stroke In strokes.Where(Function(s) s.Count > 1)
                    g.DrawLines(pen, stroke.ToArray())
                Next
            End Using
        End Sub
    End Class

    ' Collects the mouse's strokes on a control into Ink while Enabled, erases the strokes it
    ' passes over in Delete mode, and draws the ink on the control.
    Public Class InkCollector
        Private ReadOnly control As Control
        Public Property Ink As New Ink
        Public Property Enabled As Boolean
        Public Property EditingMode As InkOverlayEditingMode

        Public Sub New(ByVal control As Control)
            Me.control = control
            AddHandler control.MouseDown, Sub(sender, e) Mouse(e, True)
            AddHandler control.MouseMove, Sub(sender, e) Mouse(e, False)
            AddHandler control.Paint, Sub(sender, e) Call New Renderer().Draw(e.Graphics, Ink.Strokes)
        End Sub

        Private Sub Mouse(ByVal e As MouseEventArgs, ByVal down As Boolean)
            If Not Enabled Or e.Button <> MouseButtons.Left Then Return
            If EditingMode = InkOverlayEditingMode.Delete Then
                Ink.Strokes.RemoveAll(Function(s) s.Any(Function(p) Math.Abs(p.X - e.X) < 6 And Math.Abs(p.Y - e.Y) < 6))
            ElseIf down OrElse Ink.Strokes.Count = 0 Then
                Ink.Strokes.Add(New List(Of Point) From {e.Location})
            Else
                Ink.Strokes.Last().Add(e.Location)
            End If
            control.Invalidate()
        End Sub
    End Class

    Public Class InkOverlay
        Inherits InkCollector

        Public Sub New(ByVal control As Control)
            MyBase.New(control)
        End Sub
    End Class

    ' A picture box that collects ink itself while InkEnabled.
    Public Class InkPicture
        Inherits PictureBox

        Private ReadOnly collector As InkCollector
        Public Property MarginX As Integer
        Public Property MarginY As Integer

        Public Sub New()
            BackColor = Color.White
            collector = New InkCollector(Me)
        End Sub

        Public Property InkEnabled As Boolean
            Get
                Return collector.Enabled
            End Get
            Set(ByVal value As Boolean)
                collector.Enabled = value
            End Set
        End Property

        Public Property Ink As Ink
            Get
                Return collector.Ink
            End Get
            Set(ByVal value As Ink)
                collector.Ink = value
            End Set
        End Property

        Public Property EditingMode As InkOverlayEditingMode
            Get
                Return collector.EditingMode
            End Get
            Set(ByVal value As InkOverlayEditingMode)
                collector.EditingMode = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Empty here; in Microsoft.Ink it lists the installed recognizers.
    ''' </summary>
    Public Class Recognizers
    End Class

End Namespace

Namespace Leszynski.Ink

    ' Stand-in for the ink toolbar: a pen and an eraser for the bound overlay, or else picture.
    Public Class InkToolBar
        Inherits ToolStrip

        Public Property ButtonSize As Size
        Public Property InkPictureBinding As Microsoft.Ink.InkPicture
        Public Property InkOverlayBinding As Microsoft.Ink.InkOverlay

        Public Sub New()
            MyBase.New()
            Items.Add("Pen", Nothing, Sub() SetMode(Microsoft.Ink.InkOverlayEditingMode.Ink))
            Items.Add("Eraser", Nothing, Sub() SetMode(Microsoft.Ink.InkOverlayEditingMode.Delete))
        End Sub

        Private Sub SetMode(ByVal mode As Microsoft.Ink.InkOverlayEditingMode)
            If InkOverlayBinding IsNot Nothing Then
                InkOverlayBinding.EditingMode = mode
            ElseIf InkPictureBinding IsNot Nothing Then
                InkPictureBinding.EditingMode = mode
            End If
        End Sub
    End Class

End Namespace
