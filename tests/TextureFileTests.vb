''' <summary>
''' Checks TextureFile against archives built by Archive. One test decodes one texture of each
''' format, one of them behind blank bytes. The other feeds bad offset tables and an unknown format,
''' which must raise InvalidDataException.
''' </summary>
Public Class TextureFileTests

    <Fact>
    Public Sub OpensAndDecodesEveryFormat()
        Dim alpha = Archive.Texture(1, 1, TextureFormat.Alpha, 8, {&HF800US}, {&HF0F0US}, {&HFUS})
        Dim file = New TextureFile(Archive.Write(
            Archive.Texture(3, 2, TextureFormat.Opaque, 0, {&HFC00US, &H3E0US, &H1FUS, 0, 0, 0, 0, 0}),
            Archive.Texture(2, 0, TextureFormat.Masked, 0, {&H801FUS, &H7C00US}),
            alpha))

        Assert.Equal(3, file.Textures.Count)
        ' The header is the 144 bytes after the 8 blank ones, so leading bytes are skipped.
        Assert.Equal(alpha.Skip(8).Take(144), file.Textures(2).Header)
        Assert.Equal({TextureFormat.Opaque, TextureFormat.Masked, TextureFormat.Alpha}, file.Textures.Select(Function(t) t.Format).ToArray())
        Assert.Equal({1, 1, 3}, file.Textures.Select(Function(t) t.Frames.Length))

        ' 3 by 2 rounds up to 4 by 2; a height of 0 becomes 1.
        Dim opaque = file.Textures(0).Frames(0)
        Assert.Equal(New Size(4, 2), opaque.Size)
        Assert.Equal(New Size(2, 1), file.Textures(1).Frames(0).Size)

        ' Opaque pixels read as 5-bit channels shifted up three: &HFC00 has red 31, giving 248.
        ' Alpha is 255 even for &H3E0, whose bit 15 is clear.
        Assert.Equal(Color.FromArgb(255, 248, 0, 0).ToArgb(), opaque.GetPixel(0, 0).ToArgb())
        Assert.Equal(Color.FromArgb(255, 0, 248, 0).ToArgb(), opaque.GetPixel(1, 0).ToArgb())
        Assert.Equal(Color.FromArgb(255, 0, 0, 248).ToArgb(), opaque.GetPixel(2, 0).ToArgb())
        Assert.Equal(Color.FromArgb(255, 0, 0, 0).ToArgb(), opaque.GetPixel(3, 1).ToArgb())

        Dim masked = file.Textures(1).Frames(0)
        ' In Masked, bit 15 is the mask: &H801F is opaque blue, and &H7C00 with the bit clear is
        ' transparent.
        Assert.Equal(Color.FromArgb(255, 0, 0, 248).ToArgb(), masked.GetPixel(0, 0).ToArgb())
        Assert.Equal(0, masked.GetPixel(1, 0).A)

        Dim frames = file.Textures(2).Frames
        ' Alpha pixels are nibbles A, R, G, B, each times 16: &HF800 gives 240, 128, 0, 0.
        Assert.Equal(Color.FromArgb(240, 128, 0, 0).ToArgb(), frames(0).GetPixel(0, 0).ToArgb())
        Assert.Equal(Color.FromArgb(240, 0, 240, 0).ToArgb(), frames(1).GetPixel(0, 0).ToArgb())
        Assert.Equal(0, frames(2).GetPixel(0, 0).A)
    End Sub

    <Fact>
    Public Sub RejectsDamagedArchives()
        Dim texture = Archive.Texture(1, 1, TextureFormat.Opaque, 0, {0US})
        Dim twice = texture.Concat(texture).ToArray()

        ' A table of one offset ends at byte 24, of two at byte 28.
        Assert.Throws(Of IO.InvalidDataException)(Function() New TextureFile(Archive.WriteTable({20}, texture)))
        ' The texture is 146 bytes, so 24 + 146 = 170 is the end of the file, with nothing left to
        ' read.
        Assert.Throws(Of IO.InvalidDataException)(Function() New TextureFile(Archive.WriteTable({24 + texture.Length}, texture)))
        ' 174 is where the second copy starts, so only the offsets' backward order sets this table
        ' apart.
        Assert.Throws(Of IO.InvalidDataException)(Function() New TextureFile(Archive.WriteTable({28 + texture.Length, 28}, twice)))
        Assert.Throws(Of IO.InvalidDataException)(Function() New TextureFile(Archive.Write(Archive.Texture(1, 1, 3, 0, {0US}))))

        ' Equal offsets are allowed.
        Assert.Equal(2, New TextureFile(Archive.WriteTable({28, 28}, twice)).Textures.Count)
    End Sub

End Class
