' Supplies the fixed shared-memory addresses of two processors, named M3 and C28, each with a ROM
' area and a RAM area, as shared read-only properties so callers never need an instance. Each area
' has the same layout: its top address doubles as the command block, followed by
' status/measurement, pump, driver, security, rotation, option and reserved blocks, then the
' log-data block. Block tops are literal numbers rather than sums of the constants, so moving an
' area top means editing every property of that region to keep the spacing noted below.
Option Strict On

Namespace SharedMemory
	''' <summary>
	''' 共有メモリのアドレスに関するクラス
	''' </summary>
	Public Class Address
#Region " Constants "
		''' <summary>M3共有メモリのROM上位アドレス</summary>
		Private Const _M3_ROM_TOP_ADDRESS As UInt32 = &H2007F000UI
		''' <summary>M3共有メモリのRAM上位アドレス</summary>
		Private Const _M3_RAM_TOP_ADDRESS As UInt32 = &H2007F800UI
		''' <summary>M3共有メモリのデータブロック数</summary>
		Private Const _M3_BLOCK_ADDRESS_NUM As UInt32 = &H40

		''' <summary>C28共有メモリのROM上位アドレス</summary>
		Private Const _C28_ROM_TOP_ADDRESS As UInt32 = &H3F800
		''' <summary>C28共有メモリのRAM上位アドレス</summary>
		Private Const _C28_RAM_TOP_ADDRESS As UInt32 = &H3FC00
		''' <summary>C28共有メモリのデータブロック数</summary>
		Private Const _C28_BLOCK_ADDRESS_NUM As UInt32 = &H20

#End Region

#Region " M3 "
		''' <summary>M3共有メモリのROM上位アドレス</summary>
		Public Shared ReadOnly Property M3RomTopAddress() As UInt32
			Get
				' This is the base from which each M3 ROM block top below sits at a step of 0x40.
				Return _M3_ROM_TOP_ADDRESS
			End Get
		End Property

		''' <summary>M3のROM使用領域の下位アドレス(C28のログデータを除く)</summary>
		Public Shared ReadOnly Property M3RomEndAddressExceptC28LogData() As UInt32
			Get
				' Equals M3RomTopAddress + 0x1FF (0x2007F1FF), one below M3RomTopAddress_DataLog
				' at +0x200, so a range ending here covers every M3 ROM block except the log
				' block.
				Return 537391615
			End Get
		End Property

		''' <summary>M3のコマンド要求制御番号格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property M3RomTopAddress_IdCommand() As UInt32
			Get
				' The command block shares the area top, so it spans offsets 0x00 to 0x3F.
				Return _M3_ROM_TOP_ADDRESS
			End Get
		End Property

		''' <summary>M3の運転状態・測定値格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property M3RomTopAddress_StatusMeasurement() As UInt32
			Get
				' Equals 0x2007F040, i.e. M3RomTopAddress + 0x40; the 0x40 step between
				' neighbouring M3 blocks has the same value as _M3_BLOCK_ADDRESS_NUM.
				Return 537391168
			End Get
		End Property

		''' <summary>M3のポンプ機種種別格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property M3RomTopAddress_Pump() As UInt32
			Get
				' M3RomTopAddress + 0x80.
				Return 537391232
			End Get
		End Property

		''' <summary>M3の駆動機種格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property M3RomTopAddress_Driver() As UInt32
			Get
				' M3RomTopAddress + 0xC0.
				Return 537391296
			End Get
		End Property

		''' <summary>M3のセキュリティコード格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property M3RomTopAddress_Security() As UInt32
			Get
				' M3RomTopAddress + 0x100.
				Return 537391360
			End Get
		End Property

		''' <summary>M3の回転数機種種別格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property M3RomTopAddress_Rotation() As UInt32
			Get
				' M3RomTopAddress + 0x140.
				Return 537391424
			End Get
		End Property

		''' <summary>M3のオプション機能
		''' </summary>
		Public Shared ReadOnly Property M3RomTopAddress_Option() As UInt32
			Get
				' M3RomTopAddress + 0x180; the option block ends at +0x1BF, directly below the
				' reserved block, which is why extra options can spill into it.
				Return 537391488
			End Get
		End Property

		''' <summary>M3の予約領域
		''' <remarks>追加$(オプション?)
		''' オプションが増えて全部埋まった時に，ここにはみ出す
		''' </remarks>
		''' </summary>
		Public Shared ReadOnly Property M3RomTopAddress_Reserved() As UInt32
			Get
				' M3RomTopAddress + 0x1C0, leaving 0x40 bytes before the log block.
				Return 537391552
			End Get
		End Property

		''' <summary>M3のログデータ格納ブロックの上位アドレス
		''' <remarks>注意！！roadstr.hのCIDとアドレスが逆順になる．2007/10/5現在</remarks>
		''' </summary>
		Public Shared ReadOnly Property M3RomTopAddress_DataLog() As UInt32
			Get
				' M3RomTopAddress + 0x200 (0x2007F200), one past M3RomEndAddressExceptC28LogData.
				Return 537391616
			End Get
		End Property

		''' <summary>M3共有メモリのRAM上位アドレス</summary>
		Public Shared ReadOnly Property M3RamTopAddress() As UInt32
			Get
				' Lies 0x800 above M3RomTopAddress, and each M3 RAM block keeps the same offset
				' from it as its ROM counterpart.
				Return _M3_RAM_TOP_ADDRESS
			End Get
		End Property

		''' <summary>M3のコマンド要求制御番号格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property M3RamTopAddress_IdCommand() As UInt32
			Get
				' As in ROM, the command block starts at the area top and spans 0x00 to 0x3F.
				Return _M3_RAM_TOP_ADDRESS
			End Get
		End Property

		''' <summary>M3の状態・測定値格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property M3RamTopAddress_StatusMeasurement() As UInt32
			Get
				' M3RamTopAddress + 0x40 (0x2007F840).
				Return 537393216
			End Get
		End Property

		''' <summary>M3のポンプ機種種別格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property M3RamTopAddress_Pump() As UInt32
			Get
				' M3RamTopAddress + 0x80.
				Return 537393280
			End Get
		End Property

		''' <summary>M3の駆動機種格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property M3RamTopAddress_Driver() As UInt32
			Get
				' M3RamTopAddress + 0xC0.
				Return 537393344
			End Get
		End Property

		''' <summary>M3のセキュリティコード格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property M3RamTopAddress_Security() As UInt32
			Get
				' M3RamTopAddress + 0x100.
				Return 537393408
			End Get
		End Property

		''' <summary>M3の回転数機種種別格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property M3RamTopAddress_Rotation() As UInt32
			Get
				' M3RamTopAddress + 0x140.
				Return 537393472
			End Get
		End Property

		''' <summary>M3のオプション機能
		''' </summary>
		Public Shared ReadOnly Property M3RamTopAddress_Option() As UInt32
			Get
				' M3RamTopAddress + 0x180.
				Return 537393536
			End Get
		End Property

		''' <summary>M3の予約領域
		''' <remarks>追加$(オプション?)
		''' オプションが増えて全部埋まった時に，ここにはみ出す
		''' </remarks>
		''' </summary>
		Public Shared ReadOnly Property M3RamTopAddress_Reserved() As UInt32
			Get
				' M3RamTopAddress + 0x1C0, directly after the option block.
				Return 537393600
			End Get
		End Property

		''' <summary>M3のログデータ格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property M3RamTopAddress_DataLog() As UInt32
			Get
				' M3RamTopAddress + 0x200 (0x2007FA00).
				Return 537393664
			End Get
		End Property

#End Region

#Region " C28 "
		''' <summary>C28共有メモリのROM上位アドレス</summary>
		Public Shared ReadOnly Property C28RomTopAddress() As UInt32
			Get
				' 0x3F800 is 260096; the C28 ROM blocks follow at steps of 0x20, the value of
				' _C28_BLOCK_ADDRESS_NUM and half the M3 step.
				Return _C28_ROM_TOP_ADDRESS
			End Get
		End Property

		''' <summary>C28のコマンド要求制御番号格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property C28RomTopAddress_IdCommand() As UInt32
			Get
				' The command block starts at the area top and spans 0x00 to 0x1F.
				Return _C28_ROM_TOP_ADDRESS
			End Get
		End Property

		''' <summary>C28の運転状態・測定値格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property C28RomTopAddress_StatusMeasurement() As UInt32
			Get
				' 260128 is C28RomTopAddress + 0x20.
				Return 260128
			End Get
		End Property

		''' <summary>C28のポンプ機種種別格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property C28RomTopAddress_Pump() As UInt32
			Get
				' C28RomTopAddress + 0x40.
				Return 260160
			End Get
		End Property

		''' <summary>C28の駆動機種格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property C28RomTopAddress_Driver() As UInt32
			Get
				' C28RomTopAddress + 0x60.
				Return 260192
			End Get
		End Property

		''' <summary>C28のセキュリティコード格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property C28RomTopAddress_Security() As UInt32
			Get
				' C28RomTopAddress + 0x80.
				Return 260224
			End Get
		End Property

		''' <summary>C28の回転数機種種別格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property C28RomTopAddress_Rotation() As UInt32
			Get
				' C28RomTopAddress + 0xA0.
				Return 260256
			End Get
		End Property

		''' <summary>オプション機能のID
		''' </summary>
		Public Shared ReadOnly Property C28RomTopAddress_Option() As UInt32
			Get
				' C28RomTopAddress + 0xC0.
				Return 260288
			End Get
		End Property

		''' <summary>C28の予約領域
		''' <remarks>追加$(オプション?)
		''' </remarks>
		''' </summary>
		Public Shared ReadOnly Property C28RomTopAddress_Reserved() As UInt32
			Get
				' C28RomTopAddress + 0xE0, directly after the option block.
				Return 260320
			End Get
		End Property

		''' <summary>C28のログデータ格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property C28RomTopAddress_DataLog() As UInt32
			Get
				' C28RomTopAddress + 0x100 (260352).
				Return 260352
			End Get
		End Property

		''' <summary>C28共有メモリのRAM上位アドレス</summary>
		Public Shared ReadOnly Property C28RamTopAddress() As UInt32
			Get
				' 0x3FC00 is 261120, 0x400 above C28RomTopAddress; the RAM blocks below repeat the
				' ROM offsets.
				Return _C28_RAM_TOP_ADDRESS
			End Get
		End Property

		''' <summary>C28のコマンド要求制御番号格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property C28RamTopAddress_IdCommand() As UInt32
			Get
				' The command block starts at the area top and spans 0x00 to 0x1F.
				Return _C28_RAM_TOP_ADDRESS
			End Get
		End Property

		''' <summary>C28の状態・測定値格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property C28RamTopAddress_StatusMeasurement() As UInt32
			Get
				' 261152 is C28RamTopAddress + 0x20.
				Return 261152
			End Get
		End Property

		''' <summary>C28のポンプ機種種別格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property C28RamTopAddress_Pump() As UInt32
			Get
				' C28RamTopAddress + 0x40.
				Return 261184
			End Get
		End Property

		''' <summary>C28の駆動機種格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property C28RamTopAddress_Driver() As UInt32
			Get
				' C28RamTopAddress + 0x60.
				Return 261216
			End Get
		End Property

		''' <summary>C28のセキュリティコード格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property C28RamTopAddress_Security() As UInt32
			Get
				' C28RamTopAddress + 0x80.
				Return 261248
			End Get
		End Property

		''' <summary>C28の回転数機種種別格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property C28RamTopAddress_Rotation() As UInt32
			Get
				' C28RamTopAddress + 0xA0.
				Return 261280
			End Get
		End Property

		''' <summary>オプション機能のID
		''' </summary>
		Public Shared ReadOnly Property C28RamTopAddress_Option() As UInt32
			Get
				' C28RamTopAddress + 0xC0.
				Return 261312
			End Get
		End Property

		''' <summary>C28の予約領域
		''' <remarks>追加$(オプション?)
		''' </remarks>
		''' </summary>
		Public Shared ReadOnly Property C28RamTopAddress_Reserved() As UInt32
			Get
				' C28RamTopAddress + 0xE0.
				Return 261344
			End Get
		End Property

		''' <summary>C28のログデータ格納ブロックの上位アドレス</summary>
		Public Shared ReadOnly Property C28RamTopAddress_DataLog() As UInt32
			Get
				' C28RamTopAddress + 0x100 (261376).
				Return 261376
			End Get
		End Property

		''' <summary>taimアドレス</summary>
		Public Shared ReadOnly Property C28RamAddress_PumpCommand() As UInt32
			Get
				' 0x2007F830 is M3RamTopAddress + 0x30, inside the span below
				' M3RamTopAddress_StatusMeasurement and not in the C28 RAM range; CUInt turns the
				' positive Integer literal into UInt32 without overflow.
				Return CUInt(&H2007F830)
			End Get
		End Property
		''' <summary>
		''' Sits two bytes above C28RamAddress_PumpCommand, at M3RamTopAddress + 0x32, still inside
		''' the same 0x40 command span.
		''' </summary>
		Public Shared ReadOnly Property C28RamAddress_TestCommand() As UInt32
			Get
				Return CUInt(&H2007F832)
			End Get
		End Property

#End Region

	End Class
End Namespace
