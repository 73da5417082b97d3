' Stand-in for the outside library Be.Windows.Forms, which no package registry serves: a small
' replacement holding only what frmHex, frmHexEdit.Designer.vb and frmHexFind use.

''' <summary>The bytes that a HexBox shows and edits. Writes go straight into the array given to
''' the constructor and are counted as changes until ApplyChanges.</summary>
Public Class DynamicByteProvider
    Private mBytes() As Byte
    Private mHasChanges As Boolean

    ''' <summary>Raised after every WriteByte.</summary>
    Public Event Changed As EventHandler

    Public Sub New(ByVal data() As Byte)
        mBytes = data
    End Sub

    Public ReadOnly Property Length() As Long
        Get
            Return mBytes.Length
        End Get
    End Property

    Public Function ReadByte(ByVal index As Long) As Byte
        Return mBytes(index)
    End Function

    Public Sub WriteByte(ByVal index As Long, ByVal value As Byte)
        mBytes(index) = value
        mHasChanges = True
        RaiseEvent Changed(Me, EventArgs.Empty)
    End Sub

    Public Function HasChanges() As Boolean
        Return mHasChanges
    End Function

    ''' <summary>The bytes are already written, so this only marks them as no longer pending.</summary>
    Public Sub ApplyChanges()
        mHasChanges = False
    End Sub
End Class
