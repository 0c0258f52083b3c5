''' <summary>
''' Holds one parsed texture: its header location and bytes, its format and its decoded frames.
''' </summary>
Public Class Texture

    Public Address As Integer
    Public Format As TextureFormat
    Public Header As Byte()
    Public Frames As Bitmap()

End Class
