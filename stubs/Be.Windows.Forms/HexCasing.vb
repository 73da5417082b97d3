' Stand-in for the outside library Be.Windows.Forms, which no package registry serves: a small
' replacement holding only what frmHex, frmHexEdit.Designer.vb and frmHexFind use.

''' <summary>The case of the letters a-f in the hex digits a HexBox draws.</summary>
Public Enum HexCasing
    Upper
    Lower
End Enum
