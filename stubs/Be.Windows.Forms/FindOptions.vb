' Stand-in for the outside library Be.Windows.Forms, which no package registry serves: a small
' replacement holding only what frmHex, frmHexEdit.Designer.vb and frmHexFind use.

''' <summary>What HexBox.Find looks for: Text (each character one byte) or the Hex bytes.</summary>
Public Class FindOptions
    Public Property Type As FindType
    Public Property Text As String
    Public Property Hex As Byte()
    ''' <summary>Only for Text: False lets a-z and A-Z match each other.</summary>
    Public Property MatchCase As Boolean
End Class

Public Enum FindType
    Text
    Hex
End Enum
