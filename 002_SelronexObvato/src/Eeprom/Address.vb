' Holds fixed address windows for three memory regions as shared read-only values. Each window
' starts at its own top constant and spans the same 8K range. Its end address is inclusive: top
' plus range minus one.
Namespace Eeprom

    Public Class Address

#Region "Local Constant"

        ' EEPROM memory map
        Private Const _EEPROM_TOP_ADDRESS As UInt32 = &H0
        Private Const _M3_TOP_ADDRESS As UInt32 = &HC00000
        Private Const _RAM_TOP_ADDRESS As UInt32 = &H20012000

        ' EEPROM address range
        Private Const _EEPROM_ADDRESS_RANGE As UInt32 = &H2000              ' 8,192=8K

#End Region

#Region "Public Properties"

        Public Shared ReadOnly Property EepromTopAddress() As UInt32
            Get
                Return _EEPROM_TOP_ADDRESS
            End Get
        End Property

        Public Shared ReadOnly Property EepromEndAddress() As UInt32
            Get
                ' Inclusive end: 0x0 + 0x2000 - 1 = 0x1FFF, so the window holds exactly 8,192
                ' addresses.
                Return _EEPROM_TOP_ADDRESS + _EEPROM_ADDRESS_RANGE - 1
            End Get
        End Property

        ' M3 Memory: Mailbox etc.
        Public Shared ReadOnly Property M3TopAddress() As UInt32
            Get
                Return _M3_TOP_ADDRESS
            End Get
        End Property

        Public Shared ReadOnly Property M3EndAddress() As UInt32
            Get
                ' Reuses the EEPROM range size: 0xC00000 + 0x2000 - 1 = 0xC01FFF.
                Return _M3_TOP_ADDRESS + _EEPROM_ADDRESS_RANGE - 1
            End Get
        End Property

        ' RAM Memory
        Public Shared ReadOnly Property RamTopAddress() As UInt32
            Get
                Return _RAM_TOP_ADDRESS
            End Get
        End Property

        Public Shared ReadOnly Property RamEndAddress() As UInt32
            Get
                ' 0x20012000 + 0x1FFF = 0x20013FFF, which fits well within UInt32.
                Return _RAM_TOP_ADDRESS + _EEPROM_ADDRESS_RANGE - 1
            End Get
        End Property

#End Region

    End Class

End Namespace
