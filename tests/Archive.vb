''' <summary>
''' Builds small archives as bytes, laid out the way TextureFile reads them.
''' </summary>
Friend Module Archive

    ''' <summary>
    ''' Blank bytes, then the 144-byte header (marker 3, size at 36, format at 40, frame count and
    ''' offsets at 48), then each frame's pixels.
    ''' </summary>
    Function Texture(ByVal width As Short, ByVal height As Short, ByVal format As Byte, ByVal blank As Integer, ByVal ParamArray frames As UShort()()) As Byte()
        Using stream As New IO.MemoryStream(), writer As New IO.BinaryWriter(stream)
            writer.Write(New Byte(blank - 1) {})
            writer.Write(3)
            stream.Position = blank + 36
            writer.Write(width)
            writer.Write(height)
            writer.Write(format)
            stream.Position = blank + 48
            writer.Write(frames.Length)
            Dim offset = 96
            For Each frame In frames
                writer.Write(offset)
                offset += frame.Length * 2
            Next
            stream.Position = blank + 144
            For Each frame In frames
                For Each p In frame
                    writer.Write(p)
                Next
            Next
            Return stream.ToArray()
        End Using
    End Function

    ''' <summary>Writes the textures one after another behind their offset table.</summary>
    Function Write(ByVal ParamArray textures As Byte()()) As String
        Dim offsets = New Integer(textures.Length - 1) {}
        Dim offset = 20 + (textures.Length * 4)
        For i = 0 To textures.Length - 1
            offsets(i) = offset
            offset += textures(i).Length
        Next
        Return WriteTable(offsets, textures.SelectMany(Function(t) t).ToArray())
    End Function

    ''' <summary>Writes the five leading Int32s, the given offset table and the body behind it.</summary>
    Function WriteTable(ByVal offsets As Integer(), ByVal body As Byte()) As String
        Dim path = IO.Path.GetTempFileName()
        Using writer As New IO.BinaryWriter(IO.File.Create(path))
            writer.Write(0)
            writer.Write(offsets.Length)
            writer.Write(New Byte(11) {})
            For Each offset In offsets
                writer.Write(offset)
            Next
            writer.Write(body)
        End Using
        Return path
    End Function

End Module
