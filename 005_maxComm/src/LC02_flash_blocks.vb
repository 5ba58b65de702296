''' <summary>
''' One NVM module of the ECU flash, with the flag that selects it for BOOT_erase_blocks.
''' </summary>
Public Class LC02_flash_block
    Public BlockId As Integer
    Public EraseFlag As Boolean

    Public Sub New(ByVal id As Integer)
        BlockId = id
    End Sub
End Class

''' <summary>
''' One block per NVM module of LC02_message_sender, none selected at first.
''' </summary>
Public Class LC02_flash_blocks
    Public Items As New List(Of LC02_flash_block)

    Public Sub New()
        For i As Integer = 0 To LC02_message_sender.NVM_Module_Size.Length - 1
            Items.Add(New LC02_flash_block(i))
        Next
    End Sub

    ''' <summary>
    ''' Bit i is set when block i is to be erased.
    ''' </summary>
    Public Function EraseByte() As Byte
        Dim b As Integer = 0
        For Each blk As LC02_flash_block In Items
            If blk.EraseFlag Then b = b Or (1 << blk.BlockId)
        Next
        Return CByte(b)
    End Function
End Class
