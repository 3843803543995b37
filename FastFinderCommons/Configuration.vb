''' <summary>
''' Settings, translation and logging shared by every part of the product.
''' </summary>
Public Module Configuration
End Module
