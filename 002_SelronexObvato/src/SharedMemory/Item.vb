Imports Selronex.Obvato.SharedMemory
Imports Selronex.Obvato.Item

Namespace SharedMemory
''' <summary>
''' Holds only Shared lookups and keeps no state. Out-of-range input gets a placeholder name
''' ("*Undefined", "UNKNOWN" or "Unidentified") rather than an exception.
''' </summary>
Public Class Item


#Region "Methods"

    ''' <summary>
    ''' ステータスビット名称の取得
    ''' </summary>
    ''' <param name="StateIndex">ステータス系統インデックス</param>
    ''' <param name="BitIndex">ビットインデックス</param>
    Public Shared Function GetStatusBitName(ByVal StateIndex As Integer, ByVal BitIndex As Integer) As String
        ' Each lookup in this class has the same shape: a local starts empty, one Select Case
        ' assigns it, and a single Return hands it back. Every Select Case in the string lookups
        ' ends in Case Else, so the empty start value is overwritten on every path and a caller
        ' never receives an empty string.
        Dim name As String

        name = String.Empty
        ' StateIndex 0 to 3 selects the status word. Any other value returns "*Undefined" without
        ' looking at BitIndex.
        Select Case StateIndex
            ' StateIndex picks the table and BitIndex picks the row, so the same bit number means
            ' different flags in different words. StateIndex 1 with BitIndex 5 returns "05
            ' Under_Voltage", while StateIndex 3 with BitIndex 5 returns "05  DC_Link_Down".
            Case 0
                name = GetStatusBitName_Status0(BitIndex)
            Case 1
                name = GetStatusBitName_Status1(BitIndex)
            Case 2
                name = GetStatusBitName_Status2(BitIndex)
            Case 3
                name = GetStatusBitName_Status3(BitIndex)
            Case Else
                name = "*Undefined"
        End Select

        ' Labels from the four status tables always start with the two-digit bit number and two
        ' spaces, even for Reserved bits, so the flag text begins at the fifth character.
        ' "*Undefined" has no such prefix, so a caller that cuts off four characters must check
        ' for it first.
        Return name
    End Function

    ''' <summary>
    ''' Bits 12 to 15 of this word are named MD_ST0 to MD_ST3. These four consecutive bits can hold
    ''' sixteen values together, the same number of values that GetMdStName names. Bits 0 to 11 each
    ''' have one name of their own, from "00  Ready" to "11  Recovery".
    ''' </summary>
    Private Shared Function GetStatusBitName_Status0(ByVal BitIndex As Integer) As String
        Dim name As String

        name = String.Empty
        ' Cases are written in hex (&HF is bit 15), but each label starts with the decimal bit
        ' number in two digits followed by two spaces. Indexes outside 0 to 15 give "*Undefined".
        Select Case BitIndex
            ' The cases run from bit 15 down to bit 0, but their order does not affect the result,
            ' because each case matches exactly one value and no two cases overlap.
            Case &HF
                name = "15  MD_ST3"
            Case &HE
                name = "14  MD_ST2"
            Case &HD
                name = "13  MD_ST1"
            Case &HC
                name = "12  MD_ST0"
            Case &HB
                name = "11  Recovery"
            Case &HA
                name = "10  AC_Down"
            Case &H9
                name = "09  Program"
            Case &H8
                name = "08  Heat_Run"
            Case &H7
                name = "07  Test"
            Case &H6
                name = "06  PMSM"
            Case &H5
                name = "05  BLDC"
            Case &H4
                name = "04  Freerun (PWM Off)"
            Case &H3
                name = "03  Brake"
            Case &H2
                name = "02  Normal"
            Case &H1
                name = "01  Accel"
            Case &H0
                name = "00  Ready"
            ' Any value outside 0 to 15 lands here, negatives included. BitIndex 16 returns
            ' "*Undefined" rather than wrapping round to bit 0.
            Case Else
                name = "*Undefined"
        End Select

        Return name
    End Function

    ''' <summary>
    ''' Status word 1 has an entry for every bit from 0 to 15. Bits 9 and 14 are labelled Reserved
    ''' but still get the "NN  " prefix, so only indexes outside 0 to 15 produce "*Undefined".
    ''' </summary>
    Private Shared Function GetStatusBitName_Status1(ByVal BitIndex As Integer) As String
        Dim name As String

        name = String.Empty
        Select Case BitIndex
            Case &HF
                name = "15  MD_Error"
            Case &HE
                name = "14  Reserved"
            Case &HD
                ' The three overheat names here also appear in status word 3, but at different
                ' bits. Plate_Overheat is bit 13 here and bit 12 there, Ctrl_Overheat is bit 12
                ' here and bit 11 there, and Motor_Overheat is bit 10 in both. A flag must
                ' therefore be looked up with its StateIndex, not matched by name across words.
                name = "13  Plate_Overheat"
            Case &HC
                name = "12  Ctrl_Overheat"
            Case &HB
                name = "11  M_Temp_Lost"
            Case &HA
                name = "10  Motor_Overheat"
            Case &H9
                name = "09  Reserved"
            Case &H8
                name = "08  Start_Fail"
            Case &H7
                name = "07  Inv_Rot"
            Case &H6
                name = "06  Brake_Timeout"
            Case &H5
                name = "05  Under_Voltage"
            Case &H4
                name = "04  Over_Voltage"
            Case &H3
                ' Over_Current and Over_Voltage sit at bits 3 and 4 here but at bits 1 and 2 in
                ' status word 3. This is another case where the name alone does not give the bit
                ' position.
                name = "03  Over_Current"
            Case &H2
                name = "02  Over_Speed_Sw"
            Case &H1
                name = "01  Over_Speed_Hw"
            Case &H0
                name = "00  Power_Failure"
            Case Else
                name = "*Undefined"
        End Select

        Return name
    End Function

    ''' <summary>
    ''' In status word 2 only bit 10 is Reserved, and the other fifteen bits each have their own
    ''' label. The Start and Inhibit names at bits 2 and 3 are also used by the pump command table
    ''' of GetCommandBitName, at bits 1 and 4 there.
    ''' </summary>
    Private Shared Function GetStatusBitName_Status2(ByVal BitIndex As Integer) As String
        Dim name As String

        name = String.Empty
        Select Case BitIndex
            Case &HF
                name = "15  Drv_ROT"
            Case &HE
                name = "14  Drv_RA"
            Case &HD
                name = "13  Drv_HF"
            Case &HC
                name = "12  Drv_OC"
            Case &HB
                name = "11  Drv_EN"
            Case &HA
                name = "10  Reserved"
            Case &H9
                name = "09  Fan_Rot"
            Case &H8
                name = "08  Drv_START"
            Case &H7
                name = "07  Drv_RST"
            Case &H6
                name = "06  Brk_Res_ON"
            Case &H5
                name = "05  AC_Down_IN"
            Case &H4
                name = "04  Over_Current_IN"
            Case &H3
                name = "03  Inhibit"
            Case &H2
                name = "02  Start"
            Case &H1
                name = "01  DIP_SW_#8"
            Case &H0
                name = "00  DIP-SW_#7"
            Case Else
                name = "*Undefined"
        End Select

        Return name
    End Function

    ''' <summary>
    ''' Status word 3 has three Reserved bits: 6, 13 and 15. Several of its other labels are names
    ''' from status word 1 placed at other bit positions, so the two tables cannot share one lookup.
    ''' </summary>
    Private Shared Function GetStatusBitName_Status3(ByVal BitIndex As Integer) As String
        Dim name As String

        name = String.Empty
        Select Case BitIndex
            Case &HF
                name = "15  Reserved"
            Case &HE
                name = "14  PWM_Sync_Down"
            Case &HD
                name = "13  Reserved"
            Case &HC
                name = "12  Plate_Overheat"
            Case &HB
                name = "11  Ctrl_Overheat"
            Case &HA
                name = "10  Motor_Overheat"
            Case &H9
                name = "09  Fan_Stop"
            Case &H8
                name = "08  SV_Comm_Fail"
            Case &H7
                name = "07  Rot_Frq_Lost"
            Case &H6
                name = "06  Reserved"
            Case &H5
                name = "05  DC_Link_Down"
            Case &H4
                name = "04  Power_Down"
            Case &H3
                name = "03  Over_Speed2"
            Case &H2
                name = "02  Over_Voltage"
            Case &H1
                name = "01  Over_Current"
            Case &H0
                name = "00  Over_Speed"
            Case Else
                name = "*Undefined"
        End Select

        Return name
    End Function

    ''' <summary>
    ''' Value here is a whole state number, not a bit position. Value 6 returns "FREE_RUN", while
    ''' bit 6 of status word 0 is labelled "06  PMSM". Passing a bit index here, or a state number
    ''' to GetStatusBitName, therefore gives an unrelated name without any error.
    ''' </summary>
    Public Shared Function GetMdStName(ByVal Value As Integer) As String
        Dim name As String

        name = String.Empty
        ' 0 to 15 covers every value of a four-bit field. Anything else gives "UNKNOWN", not the
        ' "*Undefined" used by the bit-name lookups.
        Select Case Value
            ' The cases are written in decimal and the names carry no number prefix, unlike the
            ' bit tables, so the result is the bare state name with nothing to strip.
            Case 0
                name = "INITIAL"
            Case 1
                name = "IDLE"
            ' The accelerate pair lists BLDC before PMSM (2 and 3), while the brake pair lists
            ' PMSM before BLDC (4 and 5). No fixed offset turns one pair into the other, so each
            ' value needs its own case.
            Case 2
                name = "ACC_BLDC"
            Case 3
                name = "ACC_PMSM"
            Case 4
                name = "BRK_PMSM"
            Case 5
                name = "BRK_BLDC"
            Case 6
                name = "FREE_RUN"
            Case 7
                name = "FLASH_PRG"
            Case 8
                name = "HEATRUN"
            Case 9
                name = "TEST"
            Case 10
                name = "ROT_SWING"
            Case 11
                name = "ROT_START"
            Case 12
                name = "FREE_MODE"
            Case 13
                name = "ASYNC_MODE"
            Case 14
                name = "ROTOR_LOCK"
            Case 15
                name = "PUMP_ID_FIN"
            ' Value -1 and Value 16 both land here, as does any other value outside 0 to 15.
            Case Else
                name = "UNKNOWN"
        End Select

        Return name
    End Function

    ''' <summary>
    ''' コマンドビット名称の取得
    ''' </summary>
    Public Shared Function GetCommandBitName(ByVal CommandIndex As Integer, ByVal BitIndex As Integer) As String
        ' Works like GetStatusBitName, but with two command words. CommandIndex 0 with BitIndex 8
        ' returns "08  Clear_Error", while CommandIndex 1 with the same BitIndex returns "08
        ' Dummy_Rot".
        Dim name As String

        name = String.Empty
        ' CommandIndex 0 selects the pump command bits and 1 the test command bits. Any other
        ' value returns "*Undefined" without looking at BitIndex.
        Select Case CommandIndex
            Case 0
                name = GetCommandBitName_Pump(BitIndex)
            Case 1
                name = GetCommandBitName_Test(BitIndex)
            Case Else
                name = "*Undefined"
        End Select

        Return name
    End Function

    ''' <summary>
    ''' In the pump command word only bits 1, 4, 8 and 15 carry a name after the number. Unnamed
    ''' bits return two digits with no trailing spaces, so code that expects the "NN  Name" form
    ''' finds neither a separator nor a name part in them.
    ''' </summary>
    Private Shared Function GetCommandBitName_Pump(ByVal BitIndex As Integer) As String
        Dim name As String

        name = String.Empty
        ' Bits without a named function still get their bare number, so every bit from 0 to 15 has
        ' a label. Only indexes outside that range give "*Undefined".
        Select Case BitIndex
            Case &HF
                name = "15  Flash_Write"
            Case &HE
                name = "14"
            Case &HD
                name = "13"
            Case &HC
                name = "12"
            Case &HB
                name = "11"
            Case &HA
                name = "10"
            Case &H9
                name = "09"
            Case &H8
                name = "08  Clear_Error"
            Case &H7
                name = "07"
            Case &H6
                name = "06"
            Case &H5
                name = "05"
            Case &H4
                name = "04  Inhibit"
            Case &H3
                name = "03"
            Case &H2
                name = "02"
            Case &H1
                name = "01  Start"
            Case &H0
                name = "00"
            Case Else
                name = "*Undefined"
        End Select

        Return name
    End Function

    ''' <summary>
    ''' In the test command word, bits 1, 6, 7 and 14 are unnamed. Some named bits reuse status
    ''' names at other positions: SV_Comm_Fail is bit 11 here and bit 8 in status word 3, and
    ''' M_Temp_Lost is bit 10 here and bit 11 in status word 1.
    ''' </summary>
    Private Shared Function GetCommandBitName_Test(ByVal BitIndex As Integer) As String
        Dim name As String

        name = String.Empty
        ' As with the pump command, unnamed bits return only their two-digit number.
        Select Case BitIndex
            Case &HF
                name = "15  Status_Set"
            Case &HE
                name = "14"
            Case &HD
                name = "13  PWM_Sync"
            Case &HC
                name = "12  Pulse_Lost"
            Case &HB
                name = "11  SV_Comm_Fail"
            Case &HA
                name = "10  M_Temp_Lost"
            Case &H9
                name = "09  OC_Fail"
            Case &H8
                name = "08  Dummy_Rot"
            Case &H7
                name = "07"
            Case &H6
                name = "06"
            Case &H5
                name = "05  R-Brk_Check"
            Case &H4
                name = "04  OVS_Check"
            Case &H3
                name = "03  OC_Check"
            Case &H2
                name = "02  DC_UV->W"
            Case &H1
                name = "01"
            Case &H0
                name = "00  Test_Mode"
            Case Else
                name = "*Undefined"
        End Select

        Return name
    End Function

    ''' <summary>
    ''' Looks up a register by its M3 ROM byte address. Valid addresses are even and run from
    ''' M3RomTopAddress to M3RomTopAddress + &amp;H1FF. Any other address gets an "Unidentified"
    ''' item with no conversion and the full Int16 range. The &amp;H200 bytes are eight blocks of
    ''' &amp;H40 bytes, each holding 32 two-byte registers: ID/command, status/measurement, pump,
    ''' driver, security, rotation, option and reserved, in that order.
    ''' </summary>
    Public Shared Function GetItemInformation(ByVal Address As UInt32) As ItemInformation
        ' Index stays 0 on the odd-address path, but that path returns the Unidentified item at
        ' the boundary check, so no block function receives it. Among accepted addresses, the
        ' highest is the top address + &H1FE, which gives Index &H3E / 2 = 31 in the reserved
        ' block. The top address + &H200 is the first address rejected above the range.
        Dim Index As Integer = 0

        '-------------------------------
        '奇数次アドレス指定時の処理
        '-------------------------------
        If Address Mod 2 = 0 Then
            ' The index comes from the low six bits of the address itself, so it is the word
            ' position inside whichever &H40-byte block the address falls in. For example, an
            ' address ending in &H5A gives (&H5A Mod &H40) / 2 = &H1A / 2 = 13. The address is
            ' even here, so the division is exact and Convert.ToInt32 has nothing to round.
            Index = Convert.ToInt32((Address Mod &H40) / 2)
        Else
            ' Moving an odd address to just below M3RomTopAddress makes the boundary check below
            ' reject it. So an odd address gets the Unidentified item, never the item of the even
            ' address next to it.
            Address = SharedMemory.Address.M3RomTopAddress - 1
        End If

        '-------------------------------
        '境界
        '-------------------------------
        If Address >= SharedMemory.Address.M3RomTopAddress + &H200 OrElse Address < SharedMemory.Address.M3RomTopAddress Then Return New ItemInformation() With {.Name = "Unidentified", .Unit = String.Empty, .ConversionType = ConversionType.None, .Maximum = Int16.MaxValue, .Minimum = Int16.MinValue}

        '-------------------------------
        '性格による分岐
        '-------------------------------
        If Address >= SharedMemory.Address.M3RomTopAddress + &H1C0 Then
            ' The blocks are tested from the highest down, so each ElseIf only needs its lower
            ' bound. Putting a lower block first would catch the addresses of every block above
            ' it.
            Return GetItemInformation_Reserved(Index)
        ElseIf Address >= SharedMemory.Address.M3RomTopAddress + &H180 Then
            ' The option block covers offsets &H180 to &H1BF from the top address. When the top
            ' address is a multiple of &H40, offset &H19E gives Index &H1E / 2 = 15, and the item
            ' is named "*Option_Setting [15]".
            Return GetItemInformation_Option(Index)
        ElseIf Address >= SharedMemory.Address.M3RomTopAddress + &H140 Then
            ' The rotation block covers offsets &H140 to &H17F. With a top address that is a
            ' multiple of &H40, offset &H160 gives Index &H20 / 2 = 16. That is "Test_DC_Current",
            ' the first named register after the placeholders at 10 to 15.
            Return GetItemInformation_Rotation(Index)
        ElseIf Address >= SharedMemory.Address.M3RomTopAddress + &H100 Then
            ' The security block covers offsets &H100 to &H13F. With a top address aligned to
            ' &H40, offset &H11C gives Index &H1C / 2 = 14, "Overspeed1_Threshold_Set".
            Return GetItemInformation_Security(Index)
        ElseIf Address >= SharedMemory.Address.M3RomTopAddress + &HC0 Then
            ' The driver block covers offsets &HC0 to &HFF. With a top address aligned to &H40,
            ' offset &HF0 gives Index &H30 / 2 = 24, "Back_EMF".
            Return GetItemInformation_Driver(Index)
        ElseIf Address >= SharedMemory.Address.M3RomTopAddress + &H80 Then
            ' The pump block covers offsets &H80 to &HBF. With a top address aligned to &H40,
            ' offset &H92 gives Index &H12 / 2 = 9, "Fan_Control".
            Return GetItemInformation_Pump(Index)
        ElseIf Address >= SharedMemory.Address.M3RomTopAddress + &H40 Then
            ' The block is chosen from the offset above M3RomTopAddress, but Index was taken from
            ' the raw address Mod &H40. The two agree only when M3RomTopAddress is a multiple of
            ' &H40. With that alignment, the top address + &H4A lands in this block and gives
            ' Index (&H4A Mod &H40) / 2 = 5, the sixth register, "*Status [05]".
            Return GetItemInformation_StatusMeasurement(Index)
        ElseIf Address >= SharedMemory.Address.M3RomTopAddress + &H0 Then
            ' After the boundary check this lower bound always holds, so every accepted address
            ' returns from one of these branches.
            Return GetItemInformation_IdComand(Index)
        End If
    End Function

    ''' <summary>
    ''' Index 0 to 31 is the register's position in the ID/command block. Registers 0 to 23 form
    ''' three groups of eight, and each group is numbered from 00 again: Index 10 is named
    ''' "*Idenfitication01 [02]".
    ''' </summary>
    Private Shared Function GetItemInformation_IdComand(ByVal Index As Integer) As ItemInformation
        Dim Id As Integer = 0
        Dim Body As ItemInformationSub
        Dim Item As ItemInformation

        Select Case Index
            ' The outer case groups the 24 text registers so that they share one unit, conversion
            ' and range, set once below the inner Select. The inner Select only chooses the name
            ' and the number inside the group.
            Case 0 To 7, 8 To 15, 16 To 23
                Select Case Index
                    Case 0 To 7
                        Id = 0 + Index - 0
                        ' PadLeft(2, "0") turns Id 3 into "03". Each group holds eight registers,
                        ' so Id never exceeds 7 and the number always has exactly two digits.
                        Body.Name = String.Format("Driver_Software_Version [{0}]", Id.ToString.PadLeft(2, "0"))
                    Case 8 To 15
                        Id = 0 + Index - 8
                        Body.Name = String.Format("*Idenfitication01 [{0}]", Id.ToString.PadLeft(2, "0"))
                    Case Else
                        Id = 0 + Index - 16
                        Body.Name = String.Format("*Idenfitication02 [{0}]", Id.ToString.PadLeft(2, "0"))
                End Select
                Body.Unit = String.Empty
                ' Ascii is used by Index 0 to 23 of this block and by no other register in the
                ' class.
                Body.ConversionType = ConversionType.Ascii
                ' Each of these registers holds one character code, so the range stops at &HFF.
                Body.Maximum = &HFF
                Body.Minimum = 0
            ' Index 24 and 25 carry the names "Pump Command" and "Test Command", the same two
            ' words after which GetCommandBitName names its tables for CommandIndex 0 and 1.
            Case 24
                Body.Name = "Pump Command"
                Body.Unit = String.Empty
                ' Every register from Index 24 to 31 uses Bin. Together with Index 0 to 7 of the
                ' status block, these are the only Bin registers in the class.
                Body.ConversionType = ConversionType.Bin
                ' Bin registers are shown as bit patterns, so they allow the whole unsigned 16-bit
                ' span.
                Body.Maximum = UInt16.MaxValue
                Body.Minimum = UInt16.MinValue
            Case 25
                Body.Name = "Test Command"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.Bin
                Body.Maximum = UInt16.MaxValue
                Body.Minimum = UInt16.MinValue
            Case 26
                Body.Name = "*Command [02]"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.Bin
                Body.Maximum = UInt16.MaxValue
                Body.Minimum = UInt16.MinValue
            Case 27 To 30
                ' Flash_Debug_CtoM numbers restart at 00 from Index 27, so Index 27 to 30 are
                ' named [00] to [03].
                Id = 0 + Index - 27
                Body.Name = String.Format("Flash_Debug_CtoM [{0}]", Id.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.Bin
                Body.Maximum = UInt16.MaxValue
                Body.Minimum = UInt16.MinValue
            ' Only Index 31 reaches this branch.
            Case Else
                Body.Name = "Data_Update"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.Bin
                Body.Maximum = UInt16.MaxValue
                Body.Minimum = UInt16.MinValue
        End Select

        ' M3 addresses advance by 2 per register and C28 addresses by 1. Index 5 therefore sits at
        ' the M3 top address + 10 and the C28 top address + 5. The other blocks below use the same
        ' stepping.
        Item.M3RomAddress = SharedMemory.Address.M3RomTopAddress_IdCommand + Index * 2
        Item.M3RamAddress = SharedMemory.Address.M3RamTopAddress_IdCommand + Index * 2
        Item.C28RomAddress = SharedMemory.Address.C28RomTopAddress_IdCommand + Index
        Item.C28RamAddress = SharedMemory.Address.C28RamTopAddress_IdCommand + Index
        ' The four addresses depend only on Index and the block's top addresses, never on which
        ' case ran. Editing a name, unit or range here therefore cannot move a register.
        Item.Name = Body.Name
        Item.Unit = Body.Unit
        Item.ConversionType = Body.ConversionType
        Item.Maximum = Body.Maximum
        Item.Minimum = Body.Minimum

        Return Item
    End Function

    ''' <summary>
    ''' Index 0 to 3 are named "Status 0" to "Status 3", the same numbers that GetStatusBitName
    ''' accepts as StateIndex. The registers from Index 8 on are measurements.
    ''' </summary>
    Private Shared Function GetItemInformation_StatusMeasurement(ByVal Index As Integer) As ItemInformation
        Dim Id As Integer = 0
        Dim Body As ItemInformationSub
        Dim Item As ItemInformation

        Select Case Index
            ' Status 0 to 3 use 65535 and &H0, the same numbers that the ID/command block writes
            ' as UInt16.MaxValue and UInt16.MinValue, so their Bin range is also 0 to 65535. The
            ' name uses Id without padding, giving "Status 2" rather than "Status [02]".
            Case 0 To 3
                Id = 0 + Index - 0
                Body.Name = String.Format("Status {0}", Id.ToString)
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.Bin
                Body.Maximum = 65535
                Body.Minimum = &H0
            Case 4 To 7
                ' Id equals Index here, so these names run from [04] to [07] rather than
                ' restarting at 00.
                Id = 0 + Index - 0
                Body.Name = String.Format("*Status [{0}]", Id.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.Bin
                Body.Maximum = 65535
                Body.Minimum = &H0
            Case 8
                Body.Name = "Driver_Speed"
                Body.Unit = "(Hz)"
                ' Index 8 to 10 are the only registers in the class with US16Divide10. Every other
                ' register scaled by ten uses S16Divide10.
                Body.ConversionType = ConversionType.US16Divide10
                Body.Maximum = 7300
                Body.Minimum = 500
            Case 9
                Body.Name = "Link_Current"
                Body.Unit = "(A rms)"
                Body.ConversionType = ConversionType.US16Divide10
                Body.Maximum = 150
                Body.Minimum = 100
            Case 10
                Body.Name = "Link_Voltage"
                Body.Unit = "(V)"
                Body.ConversionType = ConversionType.US16Divide10
                Body.Maximum = 100
                Body.Minimum = 50
            Case 11
                Body.Name = "Link_Power"
                Body.Unit = "(W)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 200
                Body.Minimum = 0
            Case 12
                Body.Name = "Phase_U_Current_Peak"
                Body.Unit = "(A 0-p)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 200
                Body.Minimum = 0
            Case 13
                Body.Name = "Phase_V_Current_Peak"
                Body.Unit = "(A 0-p)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 200
                Body.Minimum = 0
            Case 14
                Body.Name = "Phase_W_Current_Peak"
                Body.Unit = "(A 0-p)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 200
                Body.Minimum = 0
            Case 15
                ' From Index 15 on, every register in this block uses S16 with the full Int16
                ' range, so any value a signed 16-bit register can hold lies between Minimum and
                ' Maximum.
                Body.Name = "Motor_Temperature"
                Body.Unit = "(degree C)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 16
                Body.Name = "Control_Unit_Temperature"
                Body.Unit = "(degree C)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 17
                Body.Name = "Base_Plate_Temperature"
                Body.Unit = "(degree C)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 18
                Body.Name = "Pump_ID_voltage"
                Body.Unit = "(bit)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 19 To 30
                ' Placeholder numbers count the measurements from Index 8, so Index 19 is named
                ' "*Measurement [11]" and Index 31 "*Measurement [23]".
                Id = 0 + Index - 8
                Body.Name = String.Format("*Measurement [{0}]", Id.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case Else
                Id = 0 + Index - 8
                Body.Name = String.Format("*Measurement [{0}]", Id.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
        End Select

        Item.M3RomAddress = SharedMemory.Address.M3RomTopAddress_StatusMeasurement + Index * 2
        Item.M3RamAddress = SharedMemory.Address.M3RamTopAddress_StatusMeasurement + Index * 2
        Item.C28RomAddress = SharedMemory.Address.C28RomTopAddress_StatusMeasurement + Index
        Item.C28RamAddress = SharedMemory.Address.C28RamTopAddress_StatusMeasurement + Index
        Item.Name = Body.Name
        Item.Unit = Body.Unit
        Item.ConversionType = Body.ConversionType
        Item.Maximum = Body.Maximum
        Item.Minimum = Body.Minimum

        Return Item
    End Function

    ''' <summary>
    ''' Placeholder names here use the raw index, unlike the measurement block: Index 7 is
    ''' "*Pump_Setting [07]" and Index 31 is "*Pump_Setting [31]".
    ''' </summary>
    Private Shared Function GetItemInformation_Pump(ByVal Index As Integer) As ItemInformation
        Dim Body As ItemInformationSub
        Dim Item As ItemInformation

        Select Case Index
            ' Only Index 0 to 6 have narrow ranges. From Index 7 on, every register uses S16 with
            ' the full Int16 range, including the named fan settings at 9 to 13.
            Case 0
                Body.Name = "Speed_Set_Point_Link"
                Body.Unit = "(Hz)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 7300
                Body.Minimum = 500
            Case 1
                Body.Name = "Speed_Normal_Threshold_Upper"
                ' Upper runs from 100 to 150 and Lower from 50 to 100, so the two ranges share
                ' only the value 100.
                Body.Unit = "(%)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 150
                Body.Minimum = 100
            Case 2
                Body.Name = "Speed_Normal_Threshold_Lower"
                Body.Unit = "(%)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 100
                Body.Minimum = 50
            Case 3
                Body.Name = "Iq_Set_Acc"
                Body.Unit = "(A)"
                ' Index 3 to 6 are four current set points with one shared shape: S16Divide10,
                ' unit "(A)" and range 0 to 200.
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 200
                Body.Minimum = 0
            Case 4
                Body.Name = "Iq_Set_Nor"
                Body.Unit = "(A)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 200
                Body.Minimum = 0
            Case 5
                Body.Name = "Iq_Set_Brk"
                Body.Unit = "(A)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 200
                Body.Minimum = 0
            Case 6
                Body.Name = "Iq_Set_Acc_Start"
                Body.Unit = "(A)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 200
                Body.Minimum = 0
            Case 7 To 8
                Body.Name = String.Format("*Pump_Setting [{0}]", Index.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 9
                Body.Name = "Fan_Control"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 10
                Body.Name = "Fan_ON_Temperature"
                Body.Unit = "(degree C)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 11
                Body.Name = "Fan_OFF_Temperature"
                Body.Unit = "(degree C)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 12
                Body.Name = "Fan_ON_Time"
                Body.Unit = "(s)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 13
                Body.Name = "Fan_OFF_Time"
                Body.Unit = "(s)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 14 To 30
                Body.Name = String.Format("*Pump_Setting [{0}]", Index.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            ' Index from GetItemInformation is at most &H3E / 2 = 31, so only Index 31 reaches
            ' this branch from there. It builds the same kind of item as Case 14 To 30,
            ' "*Pump_Setting [31]".
            Case Else
                Body.Name = String.Format("*Pump_Setting [{0}]", Index.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
        End Select

        Item.M3RomAddress = SharedMemory.Address.M3RomTopAddress_Pump + Index * 2
        Item.M3RamAddress = SharedMemory.Address.M3RamTopAddress_Pump + Index * 2
        Item.C28RomAddress = SharedMemory.Address.C28RomTopAddress_Pump + Index
        Item.C28RamAddress = SharedMemory.Address.C28RamTopAddress_Pump + Index
        Item.Name = Body.Name
        Item.Unit = Body.Unit
        Item.ConversionType = Body.ConversionType
        Item.Maximum = Body.Maximum
        Item.Minimum = Body.Minimum

        Return Item
    End Function

    ''' <summary>
    ''' Index 0 to 19 are four sets of five values (Kp, Ki, Kc, OutMax, OutMin) for Id, Iq, Speed
    ''' and idc. The four sets use identical conversions and ranges.
    ''' </summary>
    Private Shared Function GetItemInformation_Driver(ByVal Index As Integer) As ItemInformation
        Dim Body As ItemInformationSub
        Dim Item As ItemInformation

        Select Case Index
            ' The first 20 registers repeat with a period of five. Index Mod 5 gives 0 for Kp
            ' (S16Divide100), 1 for Ki (IntegrationGain), 2 for Kc (S16Divide1000000), 3 for
            ' OutMax and 4 for OutMin (both S16Divide1000). Index \ 5 picks Id, Iq, Speed or idc.
            ' Index 12, for example, gives 12 Mod 5 = 2 and 12 \ 5 = 2, which is Kc_Speed.
            Case 0
                Body.Name = "Kp_Id"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide100
                Body.Maximum = 10000
                ' A minimum of 1 keeps zero out of the allowed range for the gains.
                Body.Minimum = 1
            Case 1
                Body.Name = "Ki_Id"
                Body.Unit = String.Empty
                ' IntegrationGain appears nowhere else in the class. Only the four Ki registers,
                ' at Index 1, 6, 11 and 16, use it.
                Body.ConversionType = ConversionType.IntegrationGain
                Body.Maximum = 10000
                Body.Minimum = 1
            Case 2
                Body.Name = "Kc_Id"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide1000000
                Body.Maximum = 10000
                Body.Minimum = 1
            Case 3
                Body.Name = "OutMax_Id"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide1000
                Body.Maximum = 1000
                Body.Minimum = 0
            Case 4
                Body.Name = "OutMin_Id"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide1000
                ' The OutMin range mirrors OutMax: 0 down to -1000 against 0 up to 1000.
                Body.Maximum = 0
                Body.Minimum = -1000
            Case 5
                Body.Name = "Kp_Iq"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide100
                Body.Maximum = 10000
                Body.Minimum = 1
            Case 6
                Body.Name = "Ki_Iq"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.IntegrationGain
                Body.Maximum = 10000
                Body.Minimum = 1
            Case 7
                Body.Name = "Kc_Iq"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide1000000
                Body.Maximum = 10000
                Body.Minimum = 1
            Case 8
                Body.Name = "OutMax_Iq"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide1000
                Body.Maximum = 1000
                Body.Minimum = 0
            Case 9
                Body.Name = "OutMin_Iq"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide1000
                Body.Maximum = 0
                Body.Minimum = -1000
            Case 10
                Body.Name = "Kp_Speed"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide100
                Body.Maximum = 10000
                Body.Minimum = 1
            Case 11
                Body.Name = "Ki_Speed"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.IntegrationGain
                Body.Maximum = 10000
                Body.Minimum = 1
            Case 12
                Body.Name = "Kc_Speed"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide1000000
                Body.Maximum = 10000
                Body.Minimum = 1
            Case 13
                Body.Name = "OutMax_Speed"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide1000
                Body.Maximum = 1000
                Body.Minimum = 0
            Case 14
                Body.Name = "OutMin_Speed"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide1000
                Body.Maximum = 0
                Body.Minimum = -1000
            Case 15
                Body.Name = "Kp_idc"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide100
                Body.Maximum = 10000
                Body.Minimum = 1
            Case 16
                Body.Name = "Ki_idc"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.IntegrationGain
                Body.Maximum = 10000
                Body.Minimum = 1
            Case 17
                Body.Name = "Kc_idc"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide1000000
                Body.Maximum = 10000
                Body.Minimum = 1
            Case 18
                Body.Name = "OutMax_idc"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide1000
                Body.Maximum = 1000
                Body.Minimum = 0
            Case 19
                Body.Name = "OutMin_idc"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16Divide1000
                Body.Maximum = 0
                Body.Minimum = -1000
            Case 20
                ' From Index 20 on, each register is a single constant with its own range. Rs and
                ' Angle_Lead allow 0, while Ls, the two regulator values, Back_EMF and Angle start
                ' at 1.
                Body.Name = "Rs"
                Body.Unit = "(m ohm)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 1000
                Body.Minimum = 0
            Case 21
                Body.Name = "Ls"
                Body.Unit = "(μH)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 1000
                Body.Minimum = 1
            Case 22
                Body.Name = "Voltage_Regulator_Gain"
                Body.Unit = String.Empty
                ' Voltage_Regulator_Gain is the only register in the class with S16Divide10000000,
                ' and Back_EMF, two cases below, is the only one with S16Divide10000.
                Body.ConversionType = ConversionType.S16Divide10000000
                Body.Maximum = 1000
                Body.Minimum = 1
            Case 23
                Body.Name = "Voltage_Regulator_Reference"
                Body.Unit = "(V)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 650
                Body.Minimum = 1
            Case 24
                Body.Name = "Back_EMF"
                Body.Unit = "(V/(rad/s))"
                Body.ConversionType = ConversionType.S16Divide10000
                Body.Maximum = 10000
                Body.Minimum = 1
            Case 25
                ' Assignment order inside a case does not matter, because each line sets a
                ' different field. This case sets ConversionType before Unit and still ends with
                ' the same five fields filled as its neighbours.
                Body.Name = "Angle"
                Body.ConversionType = ConversionType.S16
                Body.Unit = "(degree)"
                Body.Maximum = 360
                Body.Minimum = 1
            Case 26
                Body.Name = "Angle_Lead"
                Body.Unit = "(degree)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 1000
                Body.Minimum = 0
            Case 27
                ' Angle_Lead_Speed and every register after it, Index 27 to 31, keep the full
                ' Int16 range.
                Body.Name = "Angle_Lead_Speed"
                Body.Unit = "(Hz)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            ' Index 28 to 30 are named by raw index, "*Driver_Setting [28]" to "*Driver_Setting
            ' [30]".
            Case 28 To 30
                Body.Name = String.Format("*Driver_Setting [{0}]", Index.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case Else
                ' Only Index 31, the last register of the driver block, reaches this branch.
                Body.Name = "Software_Check_Data"
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
        End Select

        Item.M3RomAddress = SharedMemory.Address.M3RomTopAddress_Driver + Index * 2
        Item.M3RamAddress = SharedMemory.Address.M3RamTopAddress_Driver + Index * 2
        Item.C28RomAddress = SharedMemory.Address.C28RomTopAddress_Driver + Index
        Item.C28RamAddress = SharedMemory.Address.C28RamTopAddress_Driver + Index
        Item.Name = Body.Name
        Item.Unit = Body.Unit
        Item.ConversionType = Body.ConversionType
        Item.Maximum = Body.Maximum
        Item.Minimum = Body.Minimum

        Return Item
    End Function

    ''' <summary>
    ''' Most entries are Set/Reset threshold pairs. Each member has its own fixed range, and nothing
    ''' here ties a Reset value to its Set value.
    ''' </summary>
    Private Shared Function GetItemInformation_Security(ByVal Index As Integer) As ItemInformation
        Dim Body As ItemInformationSub
        Dim Item As ItemInformation

        Select Case Index
            ' Start_Up_Timeout counts whole seconds with S16. Power_Failure_Set_Time,
            ' Regene_Time_Min and COM_Timeout also show "(s)" but use S16Divide10. The unit text
            ' is the same, so only ConversionType tells a scaled time from an unscaled one.
            Case 0
                Body.Name = "Start_Up_Timeout"
                Body.Unit = "(s)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 900
                Body.Minimum = 10
            Case 1
                Body.Name = "Power_Failure_Threshold_Set"
                Body.Unit = "(V)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 600
                Body.Minimum = 300
            ' This Set and its Reset at Index 2 have the same range, 300 to 600.
            Case 2
                Body.Name = "Power_Failure_Threshold_Reset"
                Body.Unit = "(V)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 600
                Body.Minimum = 300
            Case 3
                Body.Name = "Power_Failure_Set_Time"
                Body.Unit = "(s)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 100
                Body.Minimum = 1
            Case 4
                Body.Name = "Over_Voltage_Threshold_Set"
                Body.Unit = "(V)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 800
                Body.Minimum = 400
            Case 5
                Body.Name = "Over_Voltage_Threshold_Reset"
                Body.Unit = "(V)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 600
                Body.Minimum = 300
            Case 6
                Body.Name = "Under_Voltage_Threshold_Set"
                Body.Unit = "(V)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 600
                Body.Minimum = 300
            Case 7
                Body.Name = "Under_Voltage_Threshold_Reset"
                Body.Unit = "(V)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 200
                Body.Minimum = 20
            Case 8
                Body.Name = "Over_Temp_Motor_Threshold_Set"
                Body.Unit = "(degree C)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 200
                Body.Minimum = 20
            Case 9
                Body.Name = "Over_Temp_Motor_Threshold_Reset"
                Body.Unit = "(degree C)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 120
                Body.Minimum = 20
            Case 10
                Body.Name = "CNT_OH_Threshold_Set"
                Body.Unit = "(degree C)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 120
                Body.Minimum = 20
            Case 11
                Body.Name = "CNT_OH_Threshold_Reset"
                Body.Unit = "(degree C)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 120
                Body.Minimum = 20
            Case 12
                Body.Name = "BP_OH_Threshold_Set"
                Body.Unit = "(degree C)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 120
                Body.Minimum = 20
            Case 13
                Body.Name = "BP_OH_Threshold_Reset"
                Body.Unit = "(degree C)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 120
                Body.Minimum = 20
            ' Both overspeed limits start at 500, and Overspeed2 may go 200 higher than
            ' Overspeed1: 7700 against 7500.
            Case 14
                Body.Name = "Overspeed1_Threshold_Set"
                Body.Unit = "(Hz)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 7500
                Body.Minimum = 500
            Case 15
                Body.Name = "Overspeed2_Threshold_Set"
                Body.Unit = "(Hz)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 7700
                Body.Minimum = 500
            Case 16
                ' The two count registers use plain S16 with a range of 1 to 20, so a count of 0
                ' falls outside the range.
                Body.Name = "Over_Current_Count"
                Body.Unit = "(times)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 20
                Body.Minimum = 1
            Case 17
                Body.Name = "Over_Voltage_Count"
                Body.Unit = "(times)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 20
                Body.Minimum = 1
            Case 18
                Body.Name = "Brake_Timeout"
                Body.Unit = "(s)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 1800
                Body.Minimum = 60
            Case 19
                Body.Name = "Regene_Time_Min"
                Body.Unit = "(s)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 100
                Body.Minimum = 1
            Case 20
                Body.Name = "Reverse_Rotation_Timeout"
                Body.Unit = "(s)"
                Body.ConversionType = ConversionType.S16
                Body.Maximum = 1800
                Body.Minimum = 20
            Case 21
                Body.Name = "COM_Timeout"
                Body.Unit = "(s)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 100
                Body.Minimum = 1
            ' Index 22 to 30 are named by raw index, and Index 31 in Case Else gets the same kind
            ' of item, "*Security_Setting [31]".
            Case 22 To 30
                Body.Name = String.Format("*Security_Setting [{0}]", Index.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case Else
                Body.Name = String.Format("*Security_Setting [{0}]", Index.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
        End Select

        Item.M3RomAddress = SharedMemory.Address.M3RomTopAddress_Security + Index * 2
        Item.M3RamAddress = SharedMemory.Address.M3RamTopAddress_Security + Index * 2
        Item.C28RomAddress = SharedMemory.Address.C28RomTopAddress_Security + Index
        Item.C28RamAddress = SharedMemory.Address.C28RamTopAddress_Security + Index
        Item.Name = Body.Name
        Item.Unit = Body.Unit
        Item.ConversionType = Body.ConversionType
        Item.Maximum = Body.Maximum
        Item.Minimum = Body.Minimum

        Return Item
    End Function

    ''' <summary>
    ''' Index 10 to 15 and 21 to 31 are placeholders named by their raw index.
    ''' </summary>
    Private Shared Function GetItemInformation_Rotation(ByVal Index As Integer) As ItemInformation
        Dim Body As ItemInformationSub
        Dim Item As ItemInformation

        Select Case Index
            ' Index 0 to 6 have bounded ranges. Index 7 to 9 and 16 to 20 carry real names but
            ' keep the full Int16 range, so in this block a name does not imply a narrower range.
            Case 0
                Body.Name = "Start_Lock_Time"
                Body.Unit = "(s)"
                Body.ConversionType = ConversionType.S16Divide10
                ' Start_Lock_Time stops at 100, while Free_Mode_Time, Kick_Over_Time and
                ' No_Pulse_Time go up to 600. All four use S16Divide10, the unit "(s)" and a
                ' minimum of 1.
                Body.Maximum = 100
                Body.Minimum = 1
            Case 1
                Body.Name = "Free_Mode_Time"
                Body.Unit = "(s)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 600
                Body.Minimum = 1
            Case 2
                Body.Name = "Kick_Over_Time"
                Body.Unit = "(s)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 600
                Body.Minimum = 1
            Case 3
                Body.Name = "Speed_Sync"
                Body.Unit = "(Hz)"
                Body.ConversionType = ConversionType.S16Divide10
                ' Speed_Sync and Speed_Min share the range 10 to 200, while Stop_Frq, three cases
                ' below, stops at 100 with the same minimum.
                Body.Maximum = 200
                Body.Minimum = 10
            Case 4
                Body.Name = "Speed_Min"
                Body.Unit = "(Hz)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 200
                Body.Minimum = 10
            Case 5
                Body.Name = "No_Pulse_Time"
                Body.Unit = "(s)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 600
                Body.Minimum = 1
            Case 6
                Body.Name = "Stop_Frq"
                Body.Unit = "(Hz)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = 100
                Body.Minimum = 10
            Case 7
                Body.Name = "Start_Lock_Rate"
                Body.Unit = "(A/s)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 8
                Body.Name = "Async_Free_Time"
                Body.Unit = "(s)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 9
                Body.Name = "Brake_Frq"
                Body.Unit = "(Hz)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 10 To 15
                Body.Name = String.Format("*Rotation_Setting [{0}]", Index.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 16
                Body.Name = "Test_DC_Current"
                Body.Unit = "(A)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 17
                Body.Name = "Test_AC_Current"
                Body.Unit = "(A)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 18
                Body.Name = "Test_Normal_Speed"
                Body.Unit = "(Hz)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 19
                Body.Name = "Test_Acc_Rate"
                Body.Unit = "(Hz/s)"
                Body.ConversionType = ConversionType.S16Divide10
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 20
                Body.Name = "Test_Rs_Ls_Check_Disable"
                Body.Unit = String.Empty
                ' MdTestRsLsCheckDisable is used by this register and by no other in the class.
                Body.ConversionType = ConversionType.MdTestRsLsCheckDisable
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case 21 To 30
                Body.Name = String.Format("*Rotation_Setting [{0}]", Index.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case Else
                Body.Name = String.Format("*Rotation_Setting [{0}]", Index.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
        End Select

        Item.M3RomAddress = SharedMemory.Address.M3RomTopAddress_Rotation + Index * 2
        Item.M3RamAddress = SharedMemory.Address.M3RamTopAddress_Rotation + Index * 2
        Item.C28RomAddress = SharedMemory.Address.C28RomTopAddress_Rotation + Index
        Item.C28RamAddress = SharedMemory.Address.C28RamTopAddress_Rotation + Index
        Item.Name = Body.Name
        Item.Unit = Body.Unit
        Item.ConversionType = Body.ConversionType
        Item.Maximum = Body.Maximum
        Item.Minimum = Body.Minimum

        Return Item
    End Function

    ''' <summary>
    ''' Every option register is a placeholder. Both branches build the same item, so Index 31 is
    ''' named like the rest.
    ''' </summary>
    Private Shared Function GetItemInformation_Option(ByVal Index As Integer) As ItemInformation
        Dim Body As ItemInformationSub
        Dim Item As ItemInformation

        Select Case Index
            Case 0 To 30
                Body.Name = String.Format("*Option_Setting [{0}]", Index.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case Else
                Body.Name = String.Format("*Option_Setting [{0}]", Index.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
        End Select

        ' Option items differ from one another only in Name and addresses. The conversion, unit
        ' and range are the same for every Index.
        Item.M3RomAddress = SharedMemory.Address.M3RomTopAddress_Option + Index * 2
        Item.M3RamAddress = SharedMemory.Address.M3RamTopAddress_Option + Index * 2
        Item.C28RomAddress = SharedMemory.Address.C28RomTopAddress_Option + Index
        Item.C28RamAddress = SharedMemory.Address.C28RamTopAddress_Option + Index
        Item.Name = Body.Name
        Item.Unit = Body.Unit
        Item.ConversionType = Body.ConversionType
        Item.Maximum = Body.Maximum
        Item.Minimum = Body.Minimum

        Return Item
    End Function

    ''' <summary>
    ''' Every reserved register is a placeholder named by its raw index, from "*Reserved [00]" to
    ''' "*Reserved [31]".
    ''' </summary>
    Private Shared Function GetItemInformation_Reserved(ByVal Index As Integer) As ItemInformation
        Dim Body As ItemInformationSub
        Dim Item As ItemInformation

        Select Case Index
            ' Index from GetItemInformation runs from 0 to 31, so every call from there is handled
            ' by this case. The last reserved register, at the top address + &H1FE, is "*Reserved
            ' [31]".
            Case 0 To 31
                Body.Name = String.Format("*Reserved [{0}]", Index.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
            Case Else
                Body.Name = String.Format("*Reserved [{0}]", Index.ToString.PadLeft(2, "0"))
                Body.Unit = String.Empty
                Body.ConversionType = ConversionType.S16
                Body.Maximum = Int16.MaxValue
                Body.Minimum = Int16.MinValue
        End Select

        Item.M3RomAddress = SharedMemory.Address.M3RomTopAddress_Reserved + Index * 2
        Item.M3RamAddress = SharedMemory.Address.M3RamTopAddress_Reserved + Index * 2
        Item.C28RomAddress = SharedMemory.Address.C28RomTopAddress_Reserved + Index
        Item.C28RamAddress = SharedMemory.Address.C28RamTopAddress_Reserved + Index
        Item.Name = Body.Name
        Item.Unit = Body.Unit
        Item.ConversionType = Body.ConversionType
        Item.Maximum = Body.Maximum
        Item.Minimum = Body.Minimum

        Return Item
    End Function

#End Region


#Region "Classes"

    ''' <summary>
    ''' Holds the per-register fields before they are copied into the item. Every Case branch must
    ''' set all five fields, because a field left unset keeps its default (Nothing or 0) and is
    ''' copied unchanged. Maximum and Minimum are Int32, so both the unsigned 0 to 65535 range of
    ''' the Bin registers and the signed Int16 range fit in them.
    ''' </summary>
    Private Structure ItemInformationSub
        ''' <summary>
        ''' Every case in the block functions assigns Name, so Name is never left as Nothing when it
        ''' is copied into an item.
        ''' </summary>
        Public Name As String
        Public Unit As String
        Public ConversionType As ConversionType
        Public Maximum As Int32
        Public Minimum As Int32
    End Structure

#End Region


End Class
End Namespace
