''' <summary>
''' Parses a binary texture archive into Texture objects in two passes. The first pass reads an
''' offset table after a 20-byte header, requiring each offset to lie past that table, inside the
''' file and no lower than the one before it. The second pass locates each texture's 144-byte
''' header, reads its dimensions, format and frame table, and decodes every frame's 16-bit pixels
''' into a Bitmap, with FastPixel's Lock and Unlock around the writes.
''' </summary>
Public Class TextureFile

    Public Textures As List(Of Texture) = New List(Of Texture)()

    Public Sub New(ByVal file As String)

        Using input = New System.IO.BinaryReader(New IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.Read))

            input.ReadInt32() 'File length
            Dim textureCount = input.ReadInt32()
            input.ReadInt32()
            input.ReadInt32()
            input.ReadInt32()

            For i = 0 To textureCount - 1
                Dim offset = input.ReadInt32()

                ' The lowest valid offset is just past the 20-byte header and the 4-byte entries;
                ' with 3 textures that is 32.
                If (offset < ((textureCount * 4) + 20) Or offset >= input.BaseStream.Length) Then
                    Throw New System.IO.InvalidDataException()
                End If

                If i > 0 Then

                    If offset < Textures(i - 1).Address Then
                        Throw New System.IO.InvalidDataException()
                    End If

                End If

                Textures.Add(New Texture() With {.Address = offset})

            Next

            For Each tex In Textures

                'Seek to the header
                input.BaseStream.Position = tex.Address

                'Skip over blank data
                While input.ReadInt32() <> 3
                    ' Words are consumed in pairs, so the marker 3 is only matched at 8-byte steps
                    ' from the table's offset.
                    input.ReadInt32()
                End While

                ' Steps back over the marker so the address and the header both begin at it.
                input.BaseStream.Position -= 4

                tex.Address = input.BaseStream.Position

                tex.Header = input.ReadBytes(144)

                input.BaseStream.Position = tex.Address + 36

                Dim width = RoundUpToPowerOf2(input.ReadInt16())
                Dim height = RoundUpToPowerOf2(input.ReadInt16())

                tex.Format = CType(input.ReadByte(), TextureFormat)

                If (tex.Format > TextureFormat.Alpha) Then
                    Throw New System.IO.InvalidDataException() 'Invalid TextureFormat
                End If

                ' A zero dimension rounds to 0, so this keeps each bitmap at least one pixel wide
                ' and high.
                width = Math.Max(1, width)
                height = Math.Max(1, height)

                'Unknown data, seems to be constant throughout the file
                input.BaseStream.Position = tex.Address + 48

                ' The frame count is followed by one offset per frame, each measured from byte 48
                ' of the header.
                Dim frames As Integer = input.ReadInt32()
                Dim frameOffsets(frames - 1) As Integer

                For i = 0 To frames - 1
                    frameOffsets(i) = input.ReadInt32()
                Next

                tex.Frames = New Bitmap(frames - 1) {}

                For i = 0 To frames - 1

                    input.BaseStream.Position = tex.Address + 48 + frameOffsets(i)

                    tex.Frames(i) = New Bitmap(width, height)

                    Dim pixel = New FastPixel(tex.Frames(i))

                    pixel.Lock()

                    For y = 0 To height - 1
                        For x = 0 To width - 1

                            Dim p = input.ReadUInt16()

                            Select Case tex.Format
                                Case TextureFormat.Opaque

                                    ' Five bits per channel, red highest, each shifted left 3 so
                                    ' that 31 becomes 248.
                                    pixel.SetPixel(x, y, System.Drawing.Color.FromArgb(((p >> 10) And &H1F) << 3, ((p >> 5) And &H1F) << 3, (p And &H1F) << 3))

                                Case TextureFormat.Masked

                                    ' The top bit alone decides alpha: fully transparent or fully
                                    ' opaque.
                                    pixel.SetPixel(x, y, System.Drawing.Color.FromArgb(If((p >> 15) = 0, &H0, &HFF), ((p >> 10) And &H1F) << 3, ((p >> 5) And &H1F) << 3, (p And &H1F) << 3))

                                Case TextureFormat.Alpha

                                    ' Four bits each for alpha, red, green and blue, so that 15
                                    ' becomes 240.
                                    pixel.SetPixel(x, y, System.Drawing.Color.FromArgb(((p >> 12) And &HF) << 4, ((p >> 8) And &HF) << 4, ((p >> 4) And &HF) << 4, (p And &HF) << 4))

                            End Select
                        Next
                    Next

                    pixel.Unlock(True)
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Copies the highest set bit of num - 1 into every lower bit, then adds one: 100 becomes 99,
    ''' then 127, then 128, while 64 stays 64.
    ''' </summary>
    Private Shared Function RoundUpToPowerOf2(ByVal num As Integer) As Integer
        num -= 1

        num = num Or (num >> 1)
        num = num Or (num >> 2)
        num = num Or (num >> 4)
        num = num Or (num >> 8)
        num = num Or (num >> 16)

        Return num + 1
    End Function

End Class
