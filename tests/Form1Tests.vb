''' <summary>
''' Drives Form1 without showing it. Opened puts a TextureFile straight into the form's private file
''' field, and Member reaches the designer controls and the timer by reflection, so each test sets
''' nuAsset and then checks pbTexture, tbDecView or the frame the timer shows.
''' </summary>
Public Class Form1Tests

    Private Shared Function Member(ByVal form As Form1, ByVal name As String) As Object
        ' Designer controls declared WithEvents are compiled as properties, so they are looked up
        ' with GetProperty rather than GetField.
        Return GetType(Form1).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    ''' <summary>A Form1 holding the file, as after Open (the open dialog is modal).</summary>
    Private Shared Function Opened(ByVal file As TextureFile) As Form1
        Dim form = New Form1()
        GetType(Form1).GetField("file", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, file)
        Return form
    End Function

    <Fact>
    Public Sub NumberShowsFirstFrameAndHeaderRows()
        Dim file = New TextureFile(Archive.Write(
            Archive.Texture(1, 1, TextureFormat.Opaque, 0, {0US}),
            Archive.Texture(2, 1, TextureFormat.Alpha, 0, {0US, 0US}, {0US, 0US})))
        Using form = Opened(file)

            CType(Member(form, "nuAsset"), NumericUpDown).Value = 1

            Assert.Same(file.Textures(1).Frames(0), CType(Member(form, "pbTexture"), PictureBox).Image)
            Dim rows = CType(Member(form, "tbDecView"), TextBox).Text.Split({Environment.NewLine}, StringSplitOptions.None)
            Assert.Equal(9, rows.Length)
            ' Each header byte is right-aligned in three columns and followed by a space, 16 bytes
            ' to a row, so the 144-byte header fills exactly 9 rows.
            Assert.Equal("  3" & String.Concat(Enumerable.Repeat("   0", 15)) & " ", rows(0))
            Assert.StartsWith("  0   0   0   0   2   0   1   0   2   0   0 ", rows(2))
            ' Bytes 48 to 63 hold frame count 2, then offsets 96 and 100, because the first
            ' frame's two pixels take 4 bytes.
            Assert.StartsWith("  2   0   0   0  96   0   0   0 100 ", rows(3))
        End Using
    End Sub

    <Fact>
    Public Sub TimerCyclesFramesAndRestartsOnNewTexture()
        Dim file = New TextureFile(Archive.Write(
            Archive.Texture(1, 1, TextureFormat.Alpha, 0, {1US}, {2US}, {3US}),
            Archive.Texture(1, 1, TextureFormat.Opaque, 0, {0US})))
        Using form = Opened(file)
            Dim number = CType(Member(form, "nuAsset"), NumericUpDown)
            Dim picture = CType(Member(form, "pbTexture"), PictureBox)
            Dim timer = Member(form, "AnimTimer")
            ' OnTick is protected, so it is invoked by reflection to raise Tick without a message
            ' loop or interval.
            Dim tick = Sub() GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(timer, {EventArgs.Empty})

            ' One frame: the timer leaves the picture alone.
            number.Value = 1
            tick()
            Assert.Same(file.Textures(1).Frames(0), picture.Image)

            number.Value = 0
            Dim frames = file.Textures(0).Frames
            For Each expected In {0, 1, 2, 0, 1}
                tick()
                Assert.Same(frames(expected), picture.Image)
            Next

            ' NumericUpDown raises ValueChanged only when the value changes, so stepping to 1 and
            ' back reselects texture 0, and the next tick restarts at frame 0.
            number.Value = 1
            number.Value = 0
            tick()
            Assert.Same(frames(0), picture.Image)
        End Using
    End Sub

End Class
