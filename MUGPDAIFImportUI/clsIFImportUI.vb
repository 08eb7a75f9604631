''' <summary>
''' Declares the image type enumeration, whose one member is the bitmap type.
''' </summary>
Public Class clsIFImportUI

    Public Enum RENSAFENImageType
        RENSAFENImageType_Bitmap
    End Enum

End Class
