''' <summary>
''' Pixel encoding of a texture, read from the byte after its dimensions.
''' </summary>
Public Enum TextureFormat As Integer
    Opaque = 0
    Masked = 1
    Alpha = 2
End Enum
