' Stand-in for the CAD program's types that src/ names; the CAD program itself can't be had here.

Public Enum ValueTypeEnum
    kIntegerType
    kDoubleType
    kStringType
    kByteArrayType
End Enum

''' <summary>
''' A model attribute set, as the CAD program hands it to the editor.
''' </summary>
Public Class AttributeSet
End Class
