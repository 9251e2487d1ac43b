Imports Selronex.Obvato.Item

Namespace Eeprom

    ''' <summary>
    ''' Describes each 16-bit word of the controller's EEPROM parameter map. The map below
    ''' &amp;H2000 is cut into 64-byte blocks of 32 words each. Every block has its own table
    ''' function, and the word's position inside its block selects the entry. Each result also
    ''' carries the word's EEPROM, M3 and RAM addresses, and all three are built from the same byte
    ''' offset.
    ''' </summary>
    Public Class Item

        ''' <summary>
        ''' Holds one table entry between the Select Case in a table function and the copy into the
        ''' returned ItemInformation. Maximum and Minimum are Integer so that both the unsigned word
        ''' range 0..65535 and the signed range -32768..32767 fit; a Short could not hold 65535. As
        ''' a structure, a local of this type starts with Nothing strings and zero numbers. A Case
        ''' that skipped a field would therefore pass an empty or zero value on instead of failing.
        ''' </summary>
        Private Structure ItemInformationSub
            ''' <summary>
            ''' Name is the only text a caller gets to tell words apart. It is not unique: the ASCII
            ''' fields build it with String.Format, block &amp;H05C0 reuses the literal "^" for many
            ''' words, many blocks repeat "*Reserved", and RecordEx words after the first get
            ''' String.Empty. Code that keys a dictionary or a lookup on Name would therefore merge
            ''' different words. EepromAddress, computed separately in each table function, is the
            ''' value that stays distinct for every word below &amp;H2000.
            ''' </summary>
            Public Name As String
            ''' <summary>
            ''' Unit is a display string, usually wrapped in parentheses such as "(Hz)", "(min)" or
            ''' "(degree C)", or String.Empty when the word has none. Nothing in this class parses
            ''' or checks it. It is copied unchanged into ItemInformation.Unit, so any comparison a
            ''' caller makes against a unit is a plain string comparison on exactly the literal
            ''' written in the Case.
            ''' </summary>
            Public Unit As String
            ''' <summary>
            ''' ConversionType only records which enum member applies to the word. This class never
            ''' applies a conversion; it picks the member in the Case and copies it into the result.
            ''' A fresh structure holds the enum's zero value here. A Case that forgot this field
            ''' would pass that zero value on rather than a deliberate choice.
            ''' </summary>
            Public ConversionType As ConversionType
            ''' <summary>
            ''' The Maximum values used in these tables are 65535, 32767, 100, 99 and 2. The small
            ''' ones appear only on the pointer and count words of block &amp;H05C0. Because the
            ''' field is Integer, 65535 is stored as a plain positive number, not as the bit pattern
            ''' of -1 in a 16-bit word.
            ''' </summary>
            Public Maximum As Integer
            ''' <summary>
            ''' Every literal entry in the tables below sets Minimum either to 0 (written 0&amp; or
            ''' 0) or to -32768. Together with Maximum this gives either an unsigned range starting
            ''' at zero or the full signed 16-bit range. Deciding between the two is done per Case,
            ''' not from the ConversionType.
            ''' </summary>
            Public Minimum As Integer
        End Structure

        ''' <summary>
        ''' Address is a byte offset into the EEPROM map, not a word number. Every address below
        ''' &amp;H2000 yields an entry from one of the table functions. Every address from
        ''' &amp;H2000 up yields the "Unidentified" record built after End Select.
        ''' </summary>
        Public Shared Function GetItemInformation(ByVal Address As UInt32) As ItemInformation

            '----- ** Receive Index ** -----
            Dim Index As Integer = 0
            ' Only an even offset names the start of a word. A word occupies byte offsets 2n and
            ' 2n+1 and is asked for by 2n.
            If (Address Mod 2 = 0) Then '(Even (偶数))
                ' Address Mod &H40 is the byte position inside the 64-byte block. For an even
                ' address it runs 0..&H3E, and halving it gives the word index 0..31 that the
                ' table functions select on. Example: &H5A Mod &H40 = &H1A = 26, so Index is 13,
                ' the first Pump_Serial_Number word. The "/" operator yields a Double. The even
                ' check above guarantees an even remainder, so the quotient is always whole and
                ' Convert.ToInt32 has nothing to round. An odd remainder such as 5 would give 2.5,
                ' which Convert.ToInt32 rounds to the even neighbour 2, silently picking the word
                ' next to the one asked for.
                Index = Convert.ToInt32((Address Mod &H40UI) / 2) '(Pay attention to a decimal point)
            Else '(odd (奇数))
                ' An odd offset gets no index of its own: Index stays 0 and the address becomes
                ' the byte just below EepromTopAddress. The ranges below then decide what comes
                ' back, and if that value is &H2000 or more the result is the "Unidentified"
                ' record. With the top address at 0 that byte wraps to &HFFFFFFFF. Address is
                ' passed ByVal, so this assignment never changes the caller's variable.
                Address = CUInt((Eeprom.Address.EepromTopAddress - 1L) And UInt32.MaxValue)
            End If
            '----- ** Receive Index ** -----

            Select Case (Address)
                ' Only the lower &H2000 bytes have tables: 4096 words in 128 blocks of 64 bytes.
                ' Any address outside them drops through to the fallback record.
                Case Is < &H2000UI
                    ' Select Case takes the first Case that matches, so these ">=" thresholds must
                    ' stay in strictly descending order. A lower threshold placed above a higher
                    ' one would capture every address above it and hide the blocks listed after
                    ' it.
                    Select Case (Address)
                        ' Addresses &H1F00..&H1FFF reach this branch, because the outer Case
                        ' already caps Address below &H2000. For example &H1FC6 gives &H1FC6 Mod
                        ' &H40 = 6, so Index is 3, and the block start is &H1FC6 - 6 = &H1FC0. The
                        ' reserved table then reports EepromAddress as EepromTopAddress + &H1FC6,
                        ' the word that was asked for.
                        Case Is >= &H1F00UI
                            ' &H1F00..&H1FFF is four blocks that all share the all-reserved table.
                            ' The block start is found the same way as for the records: Address
                            ' minus Address Mod &H40. This keeps the returned EepromAddress on the
                            ' word asked for. Example: &H1F82 gives block &H1F80 and Index 1, so
                            ' EepromAddress is EepromTopAddress + &H1F82.
                            Return GetItemInformation_Reserved(Address - (Address Mod &H40UI), Index)
                        ' Example: &H7A4 Mod &H40 = &H24, which is 36, so Index is 18. The block
                        ' start is &H7A4 - &H24 = &H780. In the record table the record number
                        ' would come out as &H780 \ &H40 - 24 = 30 - 24 = 6. However, only Index 0
                        ' carries that number in its name, so this address returns an empty Name
                        ' with EepromAddress = EepromTopAddress + &H7A4.
                        Case Is >= &H600UI
                            ' &H600..&H1EFF is 100 record blocks of 64 bytes, since (&H1F00 -
                            ' &H600) / &H40 = &H1900 / &H40 = 100, and all of them share one
                            ' table. Subtracting Address Mod &H40 rounds down to the block start,
                            ' which that table needs to compute the record number. The 24
                            ' subtracted there equals &H600 \ &H40, so moving this threshold would
                            ' shift every record number.
                            Return GetItemInformation_RecordEx(Address - (Address Mod &H40UI), Index)
                        ' Here the block top is a literal, so no Address Mod &H40 subtraction is
                        ' needed. Example: &H5DA lies in &H5C0..&H5FF. &H5DA Mod &H40 = &H1A,
                        ' which is 26, so Index is 13 and the result is Brake_Time_Pointer at
                        ' EepromTopAddress + &H5DA.
                        Case Is >= &H5C0UI
                            ' From here down each block has its own table and receives its top
                            ' address as a literal. That literal must equal the threshold on the
                            ' Case line just above it. The index comes from Address Mod &H40
                            ' independently of the literal, so a mismatch would still show the
                            ' right name while reporting wrong EEPROM, M3 and RAM addresses.
                            Return GetItemInformation_0x05C0(&H5C0, Index)
                        ' Example: &H5A2 Mod &H40 = &H22, which is 34, so Index is 17 and the
                        ' counter table returns Imbalance_Detected_B. The reported EepromAddress
                        ' is EepromTopAddress + &H580 + 34 = EepromTopAddress + &H5A2, matching
                        ' the input.
                        Case Is >= &H580UI
                            ' The counter table ignores the upper address bits and uses only
                            ' BlockTopAddress and Index. The literal &H580 and the Index derived
                            ' from the original address must agree for the returned EepromAddress
                            ' to equal the address asked for.
                            Return GetItemInformation_0x0580(&H580, Index)
                        ' Example: &H574 Mod &H40 = &H34, which is 52, so Index is 26. That is the
                        ' first SV_Param_Version word, named "SV_Param_Version [00..01]", at
                        ' EepromTopAddress + &H574.
                        Case Is >= &H540UI
                            Return GetItemInformation_0x0540(&H540, Index)
                        ' Example: &H502 gives Index 1 and the name "*Adjust_ADC_Offset [0]".
                        ' &H510 gives Index 8 and "*Adjust_ADC_Offset [7]". Any even address from
                        ' &H512 to &H53E gives one of the reserved Indices 9..31.
                        Case Is >= &H500UI
                            Return GetItemInformation_0x0500(&H500, Index)
                        ' The four Cases from &H4C0 down to &H400 all lead to tables that return
                        ' the same "*Reserved" record at every Index. For any even address in
                        ' &H400..&H4FF, only EepromAddress, M3Address and RamAddress vary with the
                        ' input. Example: &H4D0 gives Index 8 and EepromAddress = EepromTopAddress
                        ' + &H4D0.
                        Case Is >= &H4C0UI
                            Return GetItemInformation_0x04C0(&H4C0, Index)
                        ' Example: &H4A2 Mod &H40 = &H22, so Index is 17 in block &H480. The name
                        ' is "*Reserved", the unit is empty and the range is -32768..32767.
                        Case Is >= &H480UI
                            Return GetItemInformation_0x0480(&H480, Index)
                        ' Example: &H47E is the last word of this block. Its Index is 31, so it
                        ' reaches Case Else in the table, which gives the same "*Reserved" record
                        ' as every other Index there.
                        Case Is >= &H440UI
                            Return GetItemInformation_0x0440(&H440, Index)
                        ' Example: &H400 gives Index 0, and &H43E gives Index 31. Both return
                        ' "*Reserved" and differ only in EepromAddress, which is EepromTopAddress
                        ' + &H400 and EepromTopAddress + &H43E.
                        Case Is >= &H400UI
                            Return GetItemInformation_0x0400(&H400, Index)
                        ' Example: &H3FE Mod &H40 = &H3E, which is 62, so Index is 31, Case Else
                        ' of this table: "Checksum1(low)" with US16 and range 0..65535. &H3C0 up
                        ' to &H3FA give the reserved Indices 0..29.
                        Case Is >= &H3C0UI
                            Return GetItemInformation_0x03C0(&H3C0, Index)
                        ' Example: &H3B0 Mod &H40 = &H30, which is 48, so Index is 24 and the
                        ' result is CPU_Reboot_Speed_Threshold at EepromTopAddress + &H3B0. Its
                        ' neighbours at &H3AE and &H3B2 are "*Reserved".
                        Case Is >= &H380UI
                            ' This is the highest block from the top address down that has its own
                            ' named list in this class. The blocks &H340 and below, down to &H200,
                            ' take their descriptions from SharedMemory instead.
                            Return GetItemInformation_0x0380(&H380, Index)
                        ' &H200..&H37F: the six blocks from &H340 down to &H200 take their name,
                        ' unit, conversion and range from the SharedMemory tables rather than from
                        ' a list in this class. Only their three addresses are computed here.
                        Case Is >= &H340UI
                            ' Example: &H35E Mod &H40 = &H1E, which is 30, so Index is 15. The
                            ' description is looked up at
                            ' SharedMemory.Address.M3RomTopAddress_Reserved + 30, while
                            ' EepromAddress is EepromTopAddress + &H35E.
                            Return GetItemInformation_0x0340(&H340, Index)
                        ' Example: &H308 Mod &H40 = 8, so Index is 4. The description is looked up
                        ' at SharedMemory.Address.M3RomTopAddress_Option + 8.
                        Case Is >= &H300UI
                            Return GetItemInformation_0x0300(&H300, Index)
                        ' Example: &H2EA Mod &H40 = &H2A, which is 42, so Index is 21. The
                        ' description comes from M3RomTopAddress_Rotation + 42, and EepromAddress
                        ' is EepromTopAddress + &H2EA.
                        Case Is >= &H2C0UI
                            Return GetItemInformation_0x02C0(&H2C0, Index)
                        ' Example: &H2A6 Mod &H40 = &H26, which is 38, so Index is 19. The
                        ' description comes from M3RomTopAddress_Security + 38.
                        Case Is >= &H280UI
                            Return GetItemInformation_0x0280(&H280, Index)
                        ' Example: &H250 Mod &H40 = &H10, which is 16, so Index is 8. The
                        ' description comes from M3RomTopAddress_Driver + 16.
                        Case Is >= &H240UI
                            Return GetItemInformation_0x0240(&H240, Index)
                        ' Example: &H200 gives Index 0 and a description from M3RomTopAddress_Pump
                        ' itself. &H23E gives Index 31 and M3RomTopAddress_Pump + 62. Each of
                        ' these six blocks maps its 32 words one to one onto 32 consecutive
                        ' SharedMemory words.
                        Case Is >= &H200UI
                            Return GetItemInformation_0x0200(&H200, Index)
                        ' Example: &H1DE Mod &H40 = &H1E, which is 30, so Index is 15: Gain_Xh,
                        ' US16, "(%)", at EepromTopAddress + &H1DE. The same block ends with
                        ' Checksum0 at &H1FC and &H1FE.
                        Case Is >= &H1C0UI
                            Return GetItemInformation_0x01C0(&H1C0, Index)
                        ' Example: &H19C Mod &H40 = &H1C, which is 28, so Index is 14:
                        ' Dist_Win_Time_Z with unit "(s)" at EepromTopAddress + &H19C.
                        Case Is >= &H180UI
                            Return GetItemInformation_0x0180(&H180, Index)
                        ' Example: &H15C Mod &H40 = &H1C, so Index is 14:
                        ' "*Reserved_Drv_Setting_14". Every word of this block has the signed
                        ' range and ConversionType.None.
                        Case Is >= &H140UI
                            Return GetItemInformation_0x0140(&H140, Index)
                        ' Example: &H134 Mod &H40 = &H34, which is 52, so Index is 26, the first
                        ' of the four "*Reserved" words between the TMS under-temperature time and
                        ' the damage limits.
                        Case Is >= &H100UI
                            Return GetItemInformation_0x0100(&H100, Index)
                        ' Example: &HE0 Mod &H40 = &H20, which is 32, so Index is 16:
                        ' "*Prohibited_Speed_Upper_0". The eight Upper/Lower pairs occupy
                        ' &HE0..&HFF.
                        Case Is >= &HC0UI
                            Return GetItemInformation_0x00C0(&HC0, Index)
                        ' Example: &H9E Mod &H40 = &H1E, which is 30, so Index is 15:
                        ' "*TMS_Higher_Temp_Reset" with the signed range.
                        Case Is >= &H80UI
                            Return GetItemInformation_0x0080(&H80, Index)
                        ' Example: &H70 Mod &H40 = &H30, which is 48, so Index is 24:
                        ' Profibus_Address, US16, at EepromTopAddress + &H70.
                        Case Is >= &H40UI
                            Return GetItemInformation_0x0040(&H40, Index)
                        ' Address is unsigned, so ">= &H0" always holds. Every address below
                        ' &H2000 therefore reaches some table, and the fallback after End Select
                        ' is reached only from &H2000 up.
                        Case Is >= &H0UI
                            ' Example: &H06 gives Index 3, the first Pump_Model word "[00..01]".
                            ' Address 0 gives Index 0, Dummy_Word, whose EepromAddress equals
                            ' EepromTopAddress exactly.
                            Return GetItemInformation_0x0000(&H0, Index)
                    End Select
            End Select

            ' This record is returned for addresses outside the map. Only name, unit, conversion
            ' and range are set. EepromAddress, M3Address and RamAddress are not computed for it
            ' and keep the values New ItemInformation gives them.
            Dim ItemInformation As New ItemInformation
            ' This is the only Name produced by GetItemInformation itself rather than by a table.
            ' Words inside the map that carry no data are called "*Reserved" instead. A caller can
            ' therefore tell an address outside every table from a reserved word inside one by
            ' comparing Name against this string.
            ItemInformation.Name = "Unidentified"
            ' String.Empty is written explicitly, so Unit here is an empty string and not Nothing,
            ' the same as the reserved entries in the tables.
            ItemInformation.Unit = String.Empty
            ' No conversion is chosen, matching the reserved entries. Code that branches on
            ' ConversionType sees the same value for this record as for "*Reserved" words.
            ItemInformation.ConversionType = ConversionType.None
            ' The fallback allows the full signed 16-bit range, the same range this class gives to
            ' reserved words.
            ItemInformation.Maximum = 32767
            ' Together with the Maximum above, this gives -32768..32767, the range every
            ' "*Reserved" entry in the tables uses. A range check therefore treats an unidentified
            ' word the same way as a reserved one.
            ItemInformation.Minimum = -32768
            ' The returned object carries only the five descriptive fields set above. Any caller
            ' that reads EepromAddress, M3Address or RamAddress from it gets whatever values a new
            ' ItemInformation starts with, not an address derived from the input.
            Return ItemInformation

        End Function

        ''' <summary>
        ''' Table for block &amp;H0000..&amp;H003F. GetItemInformation only passes Index values of
        ''' 0..31, so Case Else stands for Index 31, the last word at byte &amp;H3E. Any larger
        ''' value would also land there.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0000(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' Here Address is not an EEPROM address. It is the byte offset inside a multi-word
            ' ASCII field and is used only to build names such as "Pump_Model [00..01]".
            Dim Address As Integer = 0
            ' The structure is a procedure local. It starts from default values on every call, so
            ' nothing chosen in an earlier lookup can carry over into this one. The Select Case
            ' below fills it, and the five assignments after End Select copy it out.
            Dim RetItemInformationSub As ItemInformationSub
            ' A new ItemInformation is created for each call. The object returned to one caller is
            ' never the object returned to another, so changing a result cannot alter a later
            ' lookup.
            Dim ItemInformation As New ItemInformation

            ' Cases 0..30 are written out and Case Else covers Index 31. Each Case sets all five
            ' fields of the structure, with no fall-through between Cases in Visual Basic.
            Select Case Index
                ' Index 0 sits at block byte &H00, so its EepromAddress is EepromTopAddress + 0
                ' exactly. An odd address that lands in this block after the top-address
                ' substitution also reaches this Case, because such input keeps Index 0.
                Case 0
                    RetItemInformationSub.Name = "Dummy_Word"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    ' 0& is a Long literal; as a constant in range it converts to the Integer
                    ' field as plain 0.
                    RetItemInformationSub.Minimum = 0&
                ' Pump_ID is the word at byte &H02. It uses the same US16 conversion and 0..65535
                ' range as Dummy_Word before it.
                Case 1
                    RetItemInformationSub.Name = "Pump_ID"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 2, byte &H04. The unit "(bit)" is paired with ConversionType.None, so no
                ' table conversion is selected for this word even though it has a unit.
                Case 2
                    RetItemInformationSub.Name = "*Over_Speed_Resistor"
                    RetItemInformationSub.Unit = "(bit)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Indices 3..12 hold Pump_Model, one ASCII field spread over ten words. Each word
                ' holds two characters, so each name shows the byte pair it covers: Index 3 is
                ' bytes 00..01 and Index 12 is bytes 18..19, 20 characters in all. Inserting a
                ' word into the field means renumbering the offset in every later case of the
                ' field.
                Case 3
                    ' Index 3 is block byte &H06, yet its name offset is 0. The name counts bytes
                    ' from the start of the Pump_Model field, not from the block, so for this
                    ' field the block byte equals the name offset + 6.
                    Address = 0
                    ' PadLeft(2, "0"c) keeps the byte numbers two digits wide, so 0 shows as "00"
                    ' and 9 as "09". Offsets up to 99 keep that width.
                    RetItemInformationSub.Name = String.Format("Pump_Model [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' For Pump_Model, Address = (Index - 3) * 2. Index 4 gives 2 and the name
                ' "[02..03]", at block byte &H08.
                Case 4
                    Address = 2
                    RetItemInformationSub.Name = String.Format("Pump_Model [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 5 gives Address 4, the name "Pump_Model [04..05]" and block byte &H0A.
                Case 5
                    Address = 4
                    RetItemInformationSub.Name = String.Format("Pump_Model [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 6 gives Address 6 and the name "[06..07]". The block byte is &H0C, still
                ' Address + 6.
                Case 6
                    Address = 6
                    RetItemInformationSub.Name = String.Format("Pump_Model [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 7 gives Address 8 and the name "[08..09]" at block byte &H0E.
                Case 7
                    Address = 8
                    RetItemInformationSub.Name = String.Format("Pump_Model [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 8 gives Address 10. PadLeft leaves "10" unchanged because it is already
                ' two characters, so the name is "Pump_Model [10..11]" at block byte &H10.
                Case 8
                    Address = 10
                    RetItemInformationSub.Name = String.Format("Pump_Model [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 9 gives Address 12, the name "[12..13]", at block byte &H12.
                Case 9
                    Address = 12
                    RetItemInformationSub.Name = String.Format("Pump_Model [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 10 gives Address 14, the name "[14..15]", at block byte &H14.
                Case 10
                    Address = 14
                    RetItemInformationSub.Name = String.Format("Pump_Model [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 11 gives Address 16, the name "[16..17]", at block byte &H16.
                Case 11
                    Address = 16
                    RetItemInformationSub.Name = String.Format("Pump_Model [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 12 is the last Pump_Model word: Address 18, name "[18..19]", block byte
                ' &H18. The whole field spans block bytes &H06..&H19.
                Case 12
                    Address = 18
                    RetItemInformationSub.Name = String.Format("Pump_Model [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Indices 13..17 hold Pump_Serial_Number: five words, bytes 00..09, ten
                ' characters. The offset restarts at 0 for each new field, so a bracketed range is
                ' unique only together with its field name.
                Case 13
                    ' For Pump_Serial_Number, Address = (Index - 13) * 2. Index 13 is block byte
                    ' &H1A, directly after the last Pump_Model byte &H19.
                    Address = 0
                    ' The format string differs from the Pump_Model cases only in the field name.
                    ' Copying a case between the two fields therefore needs both the name text and
                    ' the Address value changed.
                    RetItemInformationSub.Name = String.Format("Pump_Serial_Number [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 14
                    ' Index 14 gives Address 2, the name "Pump_Serial_Number [02..03]", at block
                    ' byte &H1C.
                    Address = 2
                    RetItemInformationSub.Name = String.Format("Pump_Serial_Number [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 15
                    ' Index 15 gives Address 4, the name "[04..05]", at block byte &H1E.
                    Address = 4
                    RetItemInformationSub.Name = String.Format("Pump_Serial_Number [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 16
                    ' Index 16 gives Address 6, the name "[06..07]", at block byte &H20.
                    Address = 6
                    RetItemInformationSub.Name = String.Format("Pump_Serial_Number [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 17
                    ' Index 17 is the last serial-number word: Address 8, name "[08..09]", block
                    ' byte &H22. The field spans &H1A..&H23.
                    Address = 8
                    RetItemInformationSub.Name = String.Format("Pump_Serial_Number [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Indices 18..22 hold Ctrl_Serial_Number, laid out like the pump serial number:
                ' five words, bytes 00..09.
                Case 18
                    ' For Ctrl_Serial_Number, Address = (Index - 18) * 2. Index 18 is block byte
                    ' &H24, right after the pump serial number ends at &H23.
                    Address = 0
                    RetItemInformationSub.Name = String.Format("Ctrl_Serial_Number [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 19
                    ' Index 19 gives Address 2, the name "Ctrl_Serial_Number [02..03]", at block
                    ' byte &H26.
                    Address = 2
                    RetItemInformationSub.Name = String.Format("Ctrl_Serial_Number [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 20
                    ' Index 20 gives Address 4, the name "[04..05]", at block byte &H28.
                    Address = 4
                    RetItemInformationSub.Name = String.Format("Ctrl_Serial_Number [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 21
                    ' Index 21 gives Address 6, the name "[06..07]", at block byte &H2A.
                    Address = 6
                    RetItemInformationSub.Name = String.Format("Ctrl_Serial_Number [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 22
                    ' Index 22 is the last controller serial word: Address 8, name "[08..09]",
                    ' block byte &H2C. The field spans &H24..&H2D.
                    Address = 8
                    RetItemInformationSub.Name = String.Format("Ctrl_Serial_Number [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Indices 23..25 hold the speed words, all US16Divide10 with the raw word range
                ' 0..65535.
                Case 23
                    ' Rating_Maxi_Speed is at block byte &H2E. Unlike the ASCII cases above, this
                    ' and the following cases leave the local Address at whatever it was, which is
                    ' 0, because their names are fixed literals.
                    RetItemInformationSub.Name = "Rating_Maxi_Speed"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 24
                    ' Rating_Mini_Speed sits at block byte &H30, directly after the maximum speed.
                    RetItemInformationSub.Name = "Rating_Mini_Speed"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 25
                    ' Speed_Set_Point is at block byte &H32, the third of the three consecutive
                    ' "(Hz)" words.
                    RetItemInformationSub.Name = "Speed_Set_Point"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Indices 26..30 carry names starting with "*" and use ConversionType.None, while
                ' the named speeds above them use a conversion. Copying an entry between these
                ' groups means copying its ConversionType too.
                Case 26
                    ' Index 26, block byte &H34. The unit "(%)" is kept even though the conversion
                    ' is None.
                    RetItemInformationSub.Name = "*Speed_Normal_Ratio_Upper"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 27
                    ' Index 27, block byte &H36, the lower partner of the ratio at &H34.
                    RetItemInformationSub.Name = "*Speed_Normal_Ratio_Lower"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 28
                    ' Indices 28..30 are three "(A)" words at block bytes &H38, &H3A and &H3C, all
                    ' with ConversionType.None and the unsigned range.
                    RetItemInformationSub.Name = "*Motor_Current_Acc"
                    RetItemInformationSub.Unit = "(A)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 29
                    ' Index 29, block byte &H3A.
                    RetItemInformationSub.Name = "*Motor_Current_Nor"
                    RetItemInformationSub.Unit = "(A)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 30
                    ' Index 30, block byte &H3C, the last word before LED_Speed_1.
                    RetItemInformationSub.Name = "*Motor_Current_Brk"
                    RetItemInformationSub.Unit = "(A)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 31 holds LED_Speed_1, while LED_Speed_2 and LED_Speed_3 open the next
                ' block at Indices 0 and 1. The group straddles the &H40 boundary, so reordering
                ' it touches two tables.
                Case Else
                    ' Index 31 is block byte &H3E. With LED_Speed_2 at &H40 and LED_Speed_3 at
                    ' &H42, the three LED speeds are three consecutive words even though they span
                    ' two tables.
                    RetItemInformationSub.Name = "LED_Speed_1"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
            End Select

            ' Byte address of the word: EepromTopAddress, plus the block start, plus two bytes per
            ' word. Example: Index 23 (Rating_Maxi_Speed) in this block gives EepromTopAddress +
            ' &H2E. Index * 2 is already an Integer, so Convert.ToInt32 changes nothing.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' M3Address and RamAddress are built from EepromAddress, so they must be set after it.
            ' Each therefore holds EepromTopAddress as well as its own base and the block offset:
            ' M3Address = M3TopAddress + EepromTopAddress + block start + Index * 2. The same
            ' order is followed in every table function below.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: for Index 1 (Pump_ID), RamAddress = RamTopAddress + EepromTopAddress + 2,
            ' and M3Address = M3TopAddress + EepromTopAddress + 2. All three addresses of a word
            ' differ only in the base added in front.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ' The selected entry is copied over field by field. Any field a Case did not set
            ' arrives here as Nothing or 0.
            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' The returned object holds both the addresses computed from BlockTopAddress and Index
            ' and the description chosen by Index alone.
            Return ItemInformation

        End Function

        ''' <summary>
        ''' Table for block &amp;H0040..&amp;H007F. Indices 0 and 1 continue the LED_Speed group
        ''' that starts at Index 31 of block &amp;H0000. Case Else is Index 31.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0040(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' As in every table function, this local starts from defaults on each call and is
            ' fully assigned by whichever Case matches.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Cases 0..30 plus Case Else for Index 31. The block covers bytes &H40..&H7F, so Index
            ' i sits at &H40 + 2i.
            Select Case Index
                ' LED_Speed_2 at &H40 directly follows LED_Speed_1 at &H3E in block &H0000. Moving
                ' either word changes two separate functions.
                Case 0
                    RetItemInformationSub.Name = "LED_Speed_2"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' LED_Speed_3 is at &H42, the last of the three LED speed words.
                Case 1
                    RetItemInformationSub.Name = "LED_Speed_3"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Low_Speed is at &H44. It uses the same "(Hz)" unit, US16Divide10 and range as
                ' the LED speeds before it.
                Case 2
                    RetItemInformationSub.Name = "Low_Speed"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 3, byte &H46, with no unit and no conversion.
                Case 3
                    RetItemInformationSub.Name = "*Speed_Adjust_Option"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 4, byte &H48. It has the unit "(Hz)" but ConversionType.None, unlike
                ' Low_Speed two words earlier. The unit alone does not decide the conversion.
                Case 4
                    RetItemInformationSub.Name = "*Speed_Adjust_Value"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 5, byte &H4A.
                Case 5
                    RetItemInformationSub.Name = "*Compatibility_Pump_Option"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 6, byte &H4C.
                Case 6
                    ' Operation_Input_Port_Select is the only entry in this block with
                    ' ConversionType.OperationPort.
                    RetItemInformationSub.Name = "Operation_Input_Port_Select"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.OperationPort
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 7
                    ' Index 7, byte &H4E.
                    RetItemInformationSub.Name = "*IO_Remote_Func_Select"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 8, byte &H50. The name itself is written in parentheses, and it pairs
                ' EnableActive with the unsigned range 0..65535.
                Case 8
                    RetItemInformationSub.Name = "(Inhibit_Option)"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.EnableActive
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Serial_Com_Timeout is at &H52 with unit "(min)". Serial_Com_Timeout_Max in block
                ' &H0380 carries "(s)" instead, so the two timeouts are not in the same unit.
                Case 9
                    RetItemInformationSub.Name = "Serial_Com_Timeout"
                    RetItemInformationSub.Unit = "(min)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' COM1 settings fill Indices 10..15. Baud rate, parity and driver type each use
                ' their own table conversion, while bit length, stop bit and RS485 ID are plain
                ' US16.
                Case 10
                    RetItemInformationSub.Name = "COM1_Baud_Rate_Select"
                    RetItemInformationSub.Unit = "(bps)"
                    RetItemInformationSub.ConversionType = ConversionType.BaudRateTable
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 11
                    ' COM1_Bit_Length is at &H56, with US16 and unit "(bit)".
                    RetItemInformationSub.Name = "COM1_Bit_Length"
                    RetItemInformationSub.Unit = "(bit)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 12
                    ' COM1_Stop_Bit is at &H58, also "(bit)" with US16.
                    RetItemInformationSub.Name = "COM1_Stop_Bit"
                    RetItemInformationSub.Unit = "(bit)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 13
                    ' COM1_Parity is at &H5A and uses ParityTable, one of the three COM1 words
                    ' with a table conversion.
                    RetItemInformationSub.Name = "COM1_Parity"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.ParityTable
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 14
                    ' COM1_Driver_Type is at &H5C with DriverTypeTable.
                    RetItemInformationSub.Name = "COM1_Driver_Type"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.DriverTypeTable
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 15
                    ' COM1_RS485ID is at &H5E, the last COM1 word, with plain US16.
                    RetItemInformationSub.Name = "COM1_RS485ID"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Indices 16..21 repeat the COM1 layout for COM2 in the same order: baud rate, bit
                ' length, stop bit, parity, driver type, RS485 ID. All are "*" entries with
                ' ConversionType.None. Indices 22 and 23 add only baud rates for COM3 and COM4.
                Case 16
                    ' COM2's baud rate is at &H60, 12 bytes after COM1's at &H54. Each COM2 word
                    ' is its COM1 counterpart plus 12 bytes, so COM2_Parity is at &H66.
                    RetItemInformationSub.Name = "*COM2_Baud_Rate_Select"
                    RetItemInformationSub.Unit = "(bps)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 17
                    ' Index 17, byte &H62, the COM2 counterpart of COM1_Bit_Length at &H56.
                    RetItemInformationSub.Name = "*COM2_Bit_Length"
                    RetItemInformationSub.Unit = "(bit)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 18
                    ' Index 18, byte &H64.
                    RetItemInformationSub.Name = "*COM2_Stop_Bit"
                    RetItemInformationSub.Unit = "(bit)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 19
                    ' Index 19, byte &H66. The COM1 parity word uses ParityTable, while this one
                    ' has ConversionType.None.
                    RetItemInformationSub.Name = "*COM2_Parity"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 20
                    ' Index 20, byte &H68.
                    RetItemInformationSub.Name = "*COM2_Driver_Type"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 21
                    ' Index 21, byte &H6A, the last COM2 word.
                    RetItemInformationSub.Name = "*COM2_RS485ID"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 22
                    ' Index 22, byte &H6C. Only the baud rate is listed for COM3.
                    RetItemInformationSub.Name = "*COM3_Baud_Rate_Select"
                    RetItemInformationSub.Unit = "(bps)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 23
                    ' Index 23, byte &H6E. Only the baud rate is listed for COM4 as well.
                    RetItemInformationSub.Name = "*COM4_Baud_Rate_Select"
                    RetItemInformationSub.Unit = "(bps)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 24
                    ' Profibus_Address is at &H70, a plain US16 word with the unsigned range.
                    RetItemInformationSub.Name = "Profibus_Address"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Comm_Tx_Delay and Reply_Fail_Num, at Indices 25 and 26, take the signed range
                ' -32768..32767, unlike the unsigned 0..65535 of the entries around them. A range
                ' check against these limits accepts negative values for these two words.
                Case 25
                    ' Index 25, byte &H72.
                    RetItemInformationSub.Name = "*Comm_Tx_Delay"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 26
                    ' Reply_Fail_Num is at &H74. It has no "*" prefix, yet it keeps
                    ' ConversionType.None together with the signed range.
                    RetItemInformationSub.Name = "Reply_Fail_Num"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 27
                    ' Index 27, byte &H76, with unit "(A)" and the unsigned range.
                    RetItemInformationSub.Name = "*Motor_Overload_Current"
                    RetItemInformationSub.Unit = "(A)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Second_Damage_Option uses DisableActive, not the EnableActive of the option
                ' words at Indices 8 and 29. The two are different ConversionType values and must
                ' not be swapped when entries are copied.
                Case 28
                    ' Second_Damage_Option is at &H78.
                    RetItemInformationSub.Name = "Second_Damage_Option"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.DisableActive
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Indices 29..31 form the vent-valve group: option, speed ratio and period. The
                ' period is Case Else, Index 31.
                Case 29
                    ' Index 29, byte &H7A. The name is written in parentheses, as in the other
                    ' parenthesised option words of this class.
                    RetItemInformationSub.Name = "(Vent_Valve_Option)"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.EnableActive
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 30
                    ' Index 30, byte &H7C, with "(%)" and US16.
                    RetItemInformationSub.Name = "(Vent_Valve_Speed_Ratio)"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case Else
                    ' Case Else covers Index 31, byte &H7E, the last word of the block. Its unit
                    ' is "(s)" with US16.
                    RetItemInformationSub.Name = "(Vent_Valve_Period)"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
            End Select

            ' Example: Index 10 (COM1_Baud_Rate_Select) gives EepromTopAddress + &H54, since &H40
            ' + 10 * 2 = &H54.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: COM1_Parity, Index 13, gives M3Address = M3TopAddress + EepromTopAddress +
            ' &H5A.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' RamAddress follows the same sum with RamTopAddress in front. For Index 13 it is
            ' RamTopAddress + EepromTopAddress + &H5A.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' The returned record's addresses lie within EepromTopAddress + &H40..&H7E for every
            ' Index 0..31 that GetItemInformation can pass here.
            Return ItemInformation

        End Function

        ''' <summary>
        ''' Table for block &amp;H0080..&amp;H00BF. Indices 25..31 are reserved and share one record
        ''' with the signed range and no conversion.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0080(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The local is filled by exactly one Case below, then copied field by field into
            ' ItemInformation.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &H80 + 2i. Cases 0..30 plus Case Else for Index 31.
            Select Case Index
                ' Indices 0 and 1 use the signed range even though they are option words.
                ' (TMS_Option) pairs EnableActive with -32768..32767, unlike the unsigned option
                ' words elsewhere.
                Case 0
                    ' Index 0 at &H80 has ConversionType.None with the signed range.
                    RetItemInformationSub.Name = "*Cooling_Fan_Option"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 1
                    ' Index 1 at &H82.
                    RetItemInformationSub.Name = "(TMS_Option)"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.EnableActive
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 2
                    ' Index 2 at &H84 switches back to the unsigned range.
                    RetItemInformationSub.Name = "*TMS_Function_Select"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Indices 3..5 are the only S16 entries in this block. They and the other "(degree
                ' C)" words here get -32768..32767, so values below zero stay inside the range.
                ' Time, interval and select words keep 0..65535.
                Case 3
                    ' Index 3 at &H86. The maximum, minimum and set point at &H86, &H88 and &H8A
                    ' are the three words with ConversionType.S16 in this block.
                    RetItemInformationSub.Name = "(Rating_Maxi_TMS)"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.S16
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 4
                    ' Index 4 at &H88.
                    RetItemInformationSub.Name = "(Rating_Mini_TMS)"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.S16
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 5
                    RetItemInformationSub.Name = "(TMS_Set_Point)"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.S16
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 6
                    ' Index 6 at &H8C, with unit "(s)" and the unsigned range.
                    RetItemInformationSub.Name = "*TMS_Ctrl_Interval"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 7
                    ' Indices 7..10 at &H8E, &H90, &H92 and &H94 are two ON/OFF pairs. The heater
                    ' pair comes first and the water pair second, all in the signed range.
                    RetItemInformationSub.Name = "*TMS_Heater_Hysteresis_ON"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 8
                    ' Index 8 at &H90, the OFF partner of the heater ON word at &H8E.
                    RetItemInformationSub.Name = "*TMS_Heater_Hysteresis_OFF"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 9
                    ' Index 9 at &H92.
                    RetItemInformationSub.Name = "*TMS_Water_Hysteresis_ON"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 10
                    ' Index 10 at &H94.
                    RetItemInformationSub.Name = "*TMS_Water_Hysteresis_OFF"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 11
                    ' Index 11 at &H96. A select word, so it keeps the unsigned range and an empty
                    ' unit.
                    RetItemInformationSub.Name = "*TMS_At_Temp_Select"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 12
                    ' Indices 12 and 13 at &H98 and &H9A are the higher and lower thresholds, both
                    ' in the signed range.
                    RetItemInformationSub.Name = "*TMS_At_Temp_Higher_Threshold"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 13
                    ' Index 13 at &H9A.
                    RetItemInformationSub.Name = "*TMS_At_Temp_Lower_Threshold"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 14
                    ' Indices 14..16 at &H9C, &H9E and &HA0 hold temperature set and reset values,
                    ' all in the signed range.
                    RetItemInformationSub.Name = "*TMS_Higher_Temp_Set"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 15
                    ' Index 15 at &H9E.
                    RetItemInformationSub.Name = "*TMS_Higher_Temp_Reset"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 16
                    ' Index 16 at &HA0.
                    RetItemInformationSub.Name = "*TMS_Lower_Temp_Set"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 17
                    ' Indices 17 and 18 at &HA2 and &HA4 are times in "(min)", so they use the
                    ' unsigned range.
                    RetItemInformationSub.Name = "*TMS_Lower_Mask_Time"
                    RetItemInformationSub.Unit = "(min)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 18
                    ' Index 18 at &HA4.
                    RetItemInformationSub.Name = "*TMS_Lower_Delta_Time"
                    RetItemInformationSub.Unit = "(min)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 19
                    ' Index 19 at &HA6, back to a "(degree C)" word with the signed range.
                    RetItemInformationSub.Name = "*TMS_Lower_Delta_Temp"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 20
                    ' Index 20 at &HA8.
                    RetItemInformationSub.Name = "*TMS_Lower_Mask_OFF_Temp"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 21
                    ' Indices 21 and 22 at &HAA and &HAC form an ON/OFF threshold pair, both
                    ' signed.
                    RetItemInformationSub.Name = "*Motor_Temp_Ctrl_Threshold_ON"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 22
                    ' Index 22 at &HAC.
                    RetItemInformationSub.Name = "*Motor_Temp_Ctrl_Threshold_OFF"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 23
                    ' Index 23 at &HAE, a time in "(s)" with the unsigned range.
                    RetItemInformationSub.Name = "*Motor_Temp_Ctrl_Water_ON_Time"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 24
                    ' Index 24 at &HB0, the last named word of the block.
                    RetItemInformationSub.Name = "*Motor_Temp_Ctrl_Parameter"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 25
                    ' Indices 25..31 at &HB2..&HBE all give the same "*Reserved" record. Each Case
                    ' repeats it in full.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Index 26 at &HB4.
                Case 26
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Index 27 at &HB6.
                Case 27
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Index 28 at &HB8.
                Case 28
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Index 29 at &HBA.
                Case 29
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Index 30 at &HBC.
                Case 30
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Case Else is Index 31 at &HBE, the last word before block &H00C0.
                Case Else
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
            End Select

            ' Example: Index 5 ((TMS_Set_Point)) gives EepromTopAddress + &H8A, since &H80 + 10 =
            ' &H8A.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 3 gives M3Address = M3TopAddress + EepromTopAddress + &H86.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 3 gives RamAddress = RamTopAddress + EepromTopAddress + &H86.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' Every result from this block has an EepromAddress between EepromTopAddress + &H80
            ' and EepromTopAddress + &HBE.
            Return ItemInformation

        End Function

        ''' <summary>
        ''' Table for block &amp;H00C0..&amp;H00FF. Unlike the TMS temperatures of block &amp;H0080,
        ''' the "(degree C)" words here use the unsigned range 0..65535.
        ''' </summary>
        Private Shared Function GetItemInformation_0x00C0(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' This local is reset to defaults on each call and then set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &HC0 + 2i. Case Else covers Index 31 at &HFE.
            Select Case Index
                Case 0
                    ' Indices 0..5 at &HC0..&HCA are three Set/Reset pairs, with Ctrl_1 at
                    ' &HC0/&HC2, Ctrl_2 at &HC4/&HC6 and Ctrl_3 at &HC8/&HCA.
                    RetItemInformationSub.Name = "*Over_Temp_Ctrl_1_Set"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    ' Indices 0..6 write the minimum as 0 rather than 0&. The stored value is the
                    ' same.
                    RetItemInformationSub.Minimum = 0
                Case 1
                    ' Index 1 at &HC2.
                    RetItemInformationSub.Name = "*Over_Temp_Ctrl_1_Reset"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0
                Case 2
                    ' Index 2 at &HC4.
                    RetItemInformationSub.Name = "*Over_Temp_Ctrl_2_Set"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0
                Case 3
                    ' Index 3 at &HC6.
                    RetItemInformationSub.Name = "*Over_Temp_Ctrl_2_Reset"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0
                Case 4
                    ' Index 4 at &HC8.
                    RetItemInformationSub.Name = "*Over_Temp_Ctrl_3_Set"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0
                Case 5
                    ' Index 5 at &HCA.
                    RetItemInformationSub.Name = "*Over_Temp_Ctrl_3_Reset"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0
                Case 6
                    ' Index 6 at &HCC, a time in "(s)" with no conversion.
                    RetItemInformationSub.Name = "*Power_Fail_Detect_Time"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0
                Case 7
                    ' Indices 7 and 8 at &HCE and &HD0 are timeouts in "(min)" with US16.
                    RetItemInformationSub.Name = "Pump_Acc_Timeout"
                    RetItemInformationSub.Unit = "(min)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 8
                    ' Index 8 at &HD0.
                    RetItemInformationSub.Name = "Pump_Brk_Timeout"
                    RetItemInformationSub.Unit = "(min)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Indices 9..12 pair a threshold and a time for the radial and the axial
                ' direction. All four use US16Divide10.
                Case 9
                    ' Index 9 at &HD2, unit "(A)".
                    RetItemInformationSub.Name = "AMB_Radial_OC_Threshold"
                    RetItemInformationSub.Unit = "(A)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 10
                    ' Index 10 at &HD4.
                    RetItemInformationSub.Name = "AMB_Axial_OC_Threshold"
                    RetItemInformationSub.Unit = "(A)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 11
                    ' Index 11 at &HD6, unit "(s)".
                    RetItemInformationSub.Name = "AMB_Radial_OC_Time"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 12
                    ' Index 12 at &HD8.
                    RetItemInformationSub.Name = "AMB_Axial_OC_Time"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 13
                    ' Index 13 at &HDA is the only reserved word in this block.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Index 14, 2nd_Speed_Option, is EnableActive with the signed range, while its set
                ' point at Index 15 is US16Divide10 with the unsigned range.
                Case 14
                    ' Index 14 at &HDC.
                    RetItemInformationSub.Name = "2nd_Speed_Option"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.EnableActive
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 15
                    ' Index 15 at &HDE, unit "(Hz)".
                    RetItemInformationSub.Name = "2nd_Speed_Set_Point"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Indices 16..31 hold eight Upper/Lower pairs of prohibited speeds. Pair n sits at
                ' 16 + 2n (Upper) and 17 + 2n (Lower): pair 3 is Indices 22 and 23, and pair 7's
                ' Lower is Case Else. Adding a ninth pair would not fit in this block.
                Case 16
                    ' Pair 0 Upper at &HE0. Pair n's Upper sits at &HE0 + 4n and its Lower at &HE2
                    ' + 4n.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Upper_0"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 17
                    ' Pair 0 Lower at &HE2.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Lower_0"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 18
                    ' Pair 1 Upper at &HE4.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Upper_1"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 19
                    ' Pair 1 Lower at &HE6.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Lower_1"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 20
                    ' Pair 2 Upper at &HE8.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Upper_2"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 21
                    ' Pair 2 Lower at &HEA.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Lower_2"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 22
                    ' Pair 3 Upper at &HEC.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Upper_3"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 23
                    ' Pair 3 Lower at &HEE.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Lower_3"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 24
                    ' Pair 4 Upper at &HF0.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Upper_4"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 25
                    ' Pair 4 Lower at &HF2.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Lower_4"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 26
                    ' Pair 5 Upper at &HF4.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Upper_5"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 27
                    ' Pair 5 Lower at &HF6.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Lower_5"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 28
                    ' Pair 6 Upper at &HF8.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Upper_6"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 29
                    ' Pair 6 Lower at &HFA.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Lower_6"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 30
                    ' Pair 7 Upper at &HFC.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Upper_7"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case Else
                    ' Case Else is Pair 7 Lower at &HFE, so the prohibited-speed pairs end exactly
                    ' at the block boundary.
                    RetItemInformationSub.Name = "*Prohibited_Speed_Lower_7"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
            End Select

            ' Example: Index 15 (2nd_Speed_Set_Point) gives EepromTopAddress + &HDE, since &HC0 +
            ' 30 = &HDE.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 9 gives M3Address = M3TopAddress + EepromTopAddress + &HD2.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 9 gives RamAddress = RamTopAddress + EepromTopAddress + &HD2.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' Results from this block have EepromAddress values from EepromTopAddress + &HC0 to
            ' EepromTopAddress + &HFE.
            Return ItemInformation

        End Function

        ''' <summary>
        ''' Table for block &amp;H0100..&amp;H013F. Indices 0..5 come in _0/_1 pairs at 0/1, 2/3 and
        ''' 4/5. The function and failure pairs use Bin, while the latch pair is "*" with no
        ''' conversion.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0100(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' This local is default on entry and is set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &H100 + 2i. Case Else covers Index 31 at &H13E.
            Select Case Index
                Case 0
                    ' Warning_Function_0 is at &H100 and Warning_Function_1 at &H102, both Bin
                    ' with the unsigned range.
                    RetItemInformationSub.Name = "Warning_Function_0"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Bin
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 1
                    ' Index 1 at &H102.
                    RetItemInformationSub.Name = "Warning_Function_1"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Bin
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 2
                    ' Index 2 at &H104, the first latch word, with no conversion.
                    RetItemInformationSub.Name = "*Warning_Latch_Option_0"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 3
                    ' Index 3 at &H106.
                    RetItemInformationSub.Name = "*Warning_Latch_Option_1"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 4
                    ' Index 4 at &H108, the first failure-option word, Bin again.
                    RetItemInformationSub.Name = "Warning_Failure_Option_0"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Bin
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 5
                    ' Index 5 at &H10A.
                    RetItemInformationSub.Name = "Warning_Failure_Option_1"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Bin
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 6
                    ' Indices 6 and 7 at &H10C and &H10E are the first and second damage limits,
                    ' in "(pt)" with US16.
                    RetItemInformationSub.Name = "Warning_First_Damage_Limit"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 7
                    ' Index 7 at &H10E.
                    RetItemInformationSub.Name = "Warning_Second_Damage_Limit"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' The pump run-time warning is split over two words, with (high) at Index 8 and
                ' (low) at Index 9. Each half gets its own 0..65535 range here, and this table
                ' does not join them.
                Case 8
                    ' Index 8 at &H110.
                    RetItemInformationSub.Name = "Warning_Pump_Run_Time(high)"
                    RetItemInformationSub.Unit = "(min)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 9
                    ' Index 9 at &H112.
                    RetItemInformationSub.Name = "Warning_Pump_Run_Time(low)"
                    RetItemInformationSub.Unit = "(min)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 10
                    ' Indices 10..13 at &H114..&H11A are two rate/time pairs, current first, then
                    ' speed. Each rate uses US16Divide10 and each time US16.
                    RetItemInformationSub.Name = "Warning_Normal_Current_Rate"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 11
                    ' Index 11 at &H116, unit "(s)".
                    RetItemInformationSub.Name = "Warning_Normal_Current_Time"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 12
                    ' Index 12 at &H118.
                    RetItemInformationSub.Name = "Warning_Normal_Speed_Rate"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 13
                    ' Index 13 at &H11A.
                    RetItemInformationSub.Name = "Warning_Normal_Speed_Time"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Indices 14..25 are Threshold/Time pairs, with the threshold at the even index
                ' and its time at the next odd one: Ctrl_1 at 14/15, Ctrl_2 at 16/17, Ctrl_3 at
                ' 18/19, Motor at 20/21, the TMS over-temperature at 22/23 and the TMS
                ' under-temperature at 24/25.
                Case 14
                    ' Ctrl_1 threshold at &H11C, with its time at &H11E.
                    RetItemInformationSub.Name = "*Warning_OT_Ctrl_1_Threshold"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 15
                    ' Index 15 at &H11E.
                    RetItemInformationSub.Name = "*Warning_OT_Ctrl_1_Time"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 16
                    ' Ctrl_2 threshold at &H120.
                    RetItemInformationSub.Name = "*Warning_OT_Ctrl_2_Threshold"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 17
                    ' Index 17 at &H122.
                    RetItemInformationSub.Name = "*Warning_OT_Ctrl_2_Time"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 18
                    ' Ctrl_3 threshold at &H124.
                    RetItemInformationSub.Name = "*Warning_OT_Ctrl_3_Threshold"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 19
                    ' Index 19 at &H126.
                    RetItemInformationSub.Name = "*Warning_OT_Ctrl_3_Time"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 20
                    ' Motor threshold at &H128.
                    RetItemInformationSub.Name = "*Warning_OT_Motor_Threshold"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 21
                    ' Index 21 at &H12A.
                    RetItemInformationSub.Name = "*Warning_OT_Motor_Time"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 22
                    ' TMS over-temperature threshold at &H12C.
                    RetItemInformationSub.Name = "*Warning_OT_TMS_Threshold"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 23
                    ' Index 23 at &H12E.
                    RetItemInformationSub.Name = "*Warning_OT_TMS_Time"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 24
                    ' TMS under-temperature threshold at &H130. Like the over-temperature words
                    ' above, it uses the unsigned range.
                    RetItemInformationSub.Name = "*Warning_UT_TMS_Threshold"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 25
                    ' Index 25 at &H132, the last of the Threshold/Time pairs.
                    RetItemInformationSub.Name = "*Warning_UT_TMS_Time"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 26
                    ' Indices 26..29 at &H134..&H13A are "*Reserved" with the signed range.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 27
                    ' Index 27 at &H136.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 28
                    ' Index 28 at &H138.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 29
                    ' Index 29 at &H13A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' The last two words, Indices 30 and 31, hold the damage limits in "(pt)" with
                ' US16. Indices 26..29 before them are reserved.
                Case 30
                    ' Index 30 at &H13C.
                    RetItemInformationSub.Name = "Damage_Limit_Power_Fail_Sub"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case Else
                    ' Case Else is Index 31 at &H13E.
                    RetItemInformationSub.Name = "Damage_Limit_Air"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
            End Select

            ' Example: Warning_Pump_Run_Time(high), Index 8, gives EepromTopAddress + &H110, and
            ' its (low) word follows at &H112.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 10 gives M3Address = M3TopAddress + EepromTopAddress + &H114.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 10 gives RamAddress = RamTopAddress + EepromTopAddress + &H114.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H100 to EepromTopAddress
            ' + &H13E.
            Return ItemInformation

        End Function

        ''' <summary>
        ''' Table for block &amp;H0140..&amp;H017F. Every word here is a "*" entry with no unit, no
        ''' conversion and the signed range. The table supplies names only.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0140(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The local is default on entry and set by one Case below.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &H140 + 2i. Every Case here sets the same unit, conversion and
            ' range, and only Name changes.
            Select Case Index
                Case 0
                    ' Indices 0..5 at &H140..&H14A are three Kp/Ki pairs: Id, Iq and Speed.
                    RetItemInformationSub.Name = "*Kp_Id"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 1
                    ' Index 1 at &H142.
                    RetItemInformationSub.Name = "*Ki_Id"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 2
                    ' Index 2 at &H144.
                    RetItemInformationSub.Name = "*Kp_Iq"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 3
                    ' Index 3 at &H146.
                    RetItemInformationSub.Name = "*Ki_Iq"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 4
                    ' Index 4 at &H148.
                    RetItemInformationSub.Name = "*Kp_Speed"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 5
                    ' Index 5 at &H14A.
                    RetItemInformationSub.Name = "*Ki_Speed"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 6
                    ' Index 6 at &H14C.
                    RetItemInformationSub.Name = "*Rs"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 7
                    ' Index 7 at &H14E.
                    RetItemInformationSub.Name = "*Ls"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 8
                    ' Indices 8 and 9 at &H150 and &H152 are the gain and the reference of the
                    ' same regulator.
                    RetItemInformationSub.Name = "*Voltage_Regulator_Gain"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 9
                    ' Index 9 at &H152.
                    RetItemInformationSub.Name = "*Voltage_Regulator_Ref"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 10
                    ' Index 10 at &H154.
                    RetItemInformationSub.Name = "*Back_EMF"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 11
                    ' Index 11 at &H156.
                    RetItemInformationSub.Name = "*Speed_Sync"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 12
                    ' Index 12 at &H158.
                    RetItemInformationSub.Name = "*Speed_Mini"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 13
                    ' Index 13 at &H15A.
                    RetItemInformationSub.Name = "*Angle"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' The numbers in the Reserved_Drv_ names do not follow the index. Setting_14 and
                ' Setting_15 match Indices 14 and 15, but the Secu_ names count from Index 16, so
                ' Secu_11 is Index 27 and Secu_12 is Index 28. Do not derive these names from the
                ' index.
                Case 14
                    ' Index 14 at &H15C.
                    RetItemInformationSub.Name = "*Reserved_Drv_Setting_14"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 15
                    ' Index 15 at &H15E.
                    RetItemInformationSub.Name = "*Reserved_Drv_Setting_15"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 16
                    ' Index 16 at &H160.
                    RetItemInformationSub.Name = "*Communication_Timeout"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 17
                    ' Index 17 at &H162.
                    RetItemInformationSub.Name = "*Start_Up_Timeout"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 18
                    ' Indices 18..26 at &H164..&H174 are Set/Reset threshold pairs: power failure,
                    ' over-voltage, under-voltage and motor over-temperature, then a single Set
                    ' word for over-speed.
                    RetItemInformationSub.Name = "*Power_Failure_Threshold_Set"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 19
                    ' Index 19 at &H166.
                    RetItemInformationSub.Name = "*Power_Failure_Threshold_Reset"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 20
                    ' Index 20 at &H168.
                    RetItemInformationSub.Name = "*Over_Voltage_Threshold_Set"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 21
                    ' Index 21 at &H16A.
                    RetItemInformationSub.Name = "*Over_Voltage_Threshold_Reset"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 22
                    ' Index 22 at &H16C.
                    RetItemInformationSub.Name = "*Under_Voltage_Threshold_Set"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 23
                    ' Index 23 at &H16E.
                    RetItemInformationSub.Name = "*Under_Voltage_Threshold_Reset"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 24
                    ' Index 24 at &H170.
                    RetItemInformationSub.Name = "*Over_Temp_Motor_Threshold_Set"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 25
                    ' Index 25 at &H172.
                    RetItemInformationSub.Name = "*Over_Temp_Motor_Threshold_Reset"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 26
                    ' Index 26 at &H174 has no Reset partner. The next index is taken by a Secu_
                    ' word.
                    RetItemInformationSub.Name = "*Over_Speed_Threshold_Set"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 27
                    ' Index 27 at &H176.
                    RetItemInformationSub.Name = "*Reserved_Drv_Secu_11"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 28
                    ' Index 28 at &H178.
                    RetItemInformationSub.Name = "*Reserved_Drv_Secu_12"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 29
                    ' Indices 29..31 at &H17A, &H17C and &H17E are the three time words that close
                    ' the block.
                    RetItemInformationSub.Name = "*Start_Phase_Time"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 30
                    ' Index 30 at &H17C.
                    RetItemInformationSub.Name = "*Kick_Over_Time"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case Else
                    RetItemInformationSub.Name = "*Speed_Zero_Time"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
            End Select

            ' Example: Case Else (*Speed_Zero_Time, Index 31) gives EepromTopAddress + &H17E,
            ' since &H140 + 62 = &H17E.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 6 gives M3Address = M3TopAddress + EepromTopAddress + &H14C.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 6 gives RamAddress = RamTopAddress + EepromTopAddress + &H14C.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' Every result of this block has ConversionType.None and the range -32768..32767, so
            ' callers can tell its words apart only by Name or address.
            Return ItemInformation

        End Function

        ''' <summary>
        ''' Table for block &amp;H0180..&amp;H01BF. The Dist_ entries run in groups of five with the
        ''' axis order Xh, Yh, Xb, Yb, Z: Threshold 0..4, Mask_Time 5..9, Win_Time 10..14, Step_Num
        ''' 15..19. A word's index is 5 * group + axis, so Dist_Win_Time_Xb is 5 * 2 + 2 = 12.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0180(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The local is default on entry and set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &H180 + 2i. Case Else covers Index 31 at &H1BE.
            Select Case Index
                Case 0
                    ' Index 0 at &H180 opens the Threshold group, unit "(μm)" with US16.
                    RetItemInformationSub.Name = "Dist_Threshold_Xh"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 1
                    ' Index 1 at &H182.
                    RetItemInformationSub.Name = "Dist_Threshold_Yh"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 2
                    ' Index 2 at &H184.
                    RetItemInformationSub.Name = "Dist_Threshold_Xb"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 3
                    ' Index 3 at &H186.
                    RetItemInformationSub.Name = "Dist_Threshold_Yb"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 4
                    ' Index 4 at &H188.
                    RetItemInformationSub.Name = "Dist_Threshold_Z"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 5
                    ' The Mask_Time group starts at &H18A and uses US16Divide10, while the
                    ' thresholds before it use US16.
                    RetItemInformationSub.Name = "Dist_Mask_Time_Xh"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 6
                    ' Index 6 at &H18C.
                    RetItemInformationSub.Name = "Dist_Mask_Time_Yh"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 7
                    ' Index 7 at &H18E.
                    RetItemInformationSub.Name = "Dist_Mask_Time_Xb"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 8
                    ' Index 8 at &H190.
                    RetItemInformationSub.Name = "Dist_Mask_Time_Yb"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 9
                    ' Index 9 at &H192.
                    RetItemInformationSub.Name = "Dist_Mask_Time_Z"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 10
                    ' The Win_Time group starts at &H194, also with US16Divide10 and "(s)".
                    RetItemInformationSub.Name = "Dist_Win_Time_Xh"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 11
                    ' Index 11 at &H196.
                    RetItemInformationSub.Name = "Dist_Win_Time_Yh"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 12
                    RetItemInformationSub.Name = "Dist_Win_Time_Xb"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 13
                    ' Index 13 at &H19A.
                    RetItemInformationSub.Name = "Dist_Win_Time_Yb"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 14
                    ' Index 14 at &H19C.
                    RetItemInformationSub.Name = "Dist_Win_Time_Z"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 15
                    ' The Step_Num group starts at &H19E, unit "(times)" with US16.
                    RetItemInformationSub.Name = "Dist_Step_Num_Xh"
                    RetItemInformationSub.Unit = "(times)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 16
                    ' Index 16 at &H1A0.
                    RetItemInformationSub.Name = "Dist_Step_Num_Yh"
                    RetItemInformationSub.Unit = "(times)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 17
                    ' Index 17 at &H1A2.
                    RetItemInformationSub.Name = "Dist_Step_Num_Xb"
                    RetItemInformationSub.Unit = "(times)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 18
                    ' Index 18 at &H1A4.
                    RetItemInformationSub.Name = "Dist_Step_Num_Yb"
                    RetItemInformationSub.Unit = "(times)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 19
                    ' Index 19 at &H1A6, the last of the four five-axis groups.
                    RetItemInformationSub.Name = "Dist_Step_Num_Z"
                    RetItemInformationSub.Unit = "(times)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Index 20, Resonance_Dist_Avoid_Option, uses DisableActive. The speed and ratio
                ' that follow at 21 and 22 are US16Divide10 and US16.
                Case 20
                    ' Index 20 at &H1A8.
                    RetItemInformationSub.Name = "Resonance_Dist_Avoid_Option"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.DisableActive
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 21
                    ' Index 21 at &H1AA.
                    RetItemInformationSub.Name = "Resonance_Dist_Avoid_Speed"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 22
                    ' Index 22 at &H1AC.
                    RetItemInformationSub.Name = "Resonance_Dist_Avoid_Ratio"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' The Imbalance_ entries use three axes, H, B, Z, instead of five: thresholds at
                ' 23..25, continuous times at 26..28.
                Case 23
                    RetItemInformationSub.Name = "Imbalance_Threshold_H (um)"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 24
                    ' Index 24 at &H1B0.
                    RetItemInformationSub.Name = "Imbalance_Threshold_B (um)"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 25
                    ' Index 25 at &H1B2.
                    RetItemInformationSub.Name = "Imbalance_Threshold_Z (um)"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 26
                    ' The continuous times start at &H1B4 for H, followed by B at &H1B6 and Z at
                    ' &H1B8.
                    RetItemInformationSub.Name = "Imbalance_Continuous_Time_H"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 27
                    ' Index 27 at &H1B6.
                    RetItemInformationSub.Name = "Imbalance_Continuous_Time_B"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 28
                    ' Index 28 at &H1B8.
                    RetItemInformationSub.Name = "Imbalance_Continuous_Time_Z"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' The Wobble_Threshold group starts at Index 29 with Xh, Yh and Xb. Yb and Z
                ' continue at Indices 0 and 1 of block &H01C0, so the group spans two tables.
                Case 29
                    ' Index 29 at &H1BA.
                    RetItemInformationSub.Name = "*Wobble_Threshold_Xh"
                    RetItemInformationSub.Unit = "(um)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 30
                    ' Index 30 at &H1BC.
                    RetItemInformationSub.Name = "*Wobble_Threshold_Yh"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case Else
                    ' Case Else is Index 31 at &H1BE.
                    RetItemInformationSub.Name = "*Wobble_Threshold_Xb"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
            End Select

            ' Example: Index 23 (Imbalance_Threshold_H) gives EepromTopAddress + &H1AE, since
            ' &H180 + 46 = &H1AE.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 20 gives M3Address = M3TopAddress + EepromTopAddress + &H1A8.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 20 gives RamAddress = RamTopAddress + EepromTopAddress + &H1A8.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H180 to EepromTopAddress
            ' + &H1BE.
            Return ItemInformation

        End Function

        ''' <summary>
        ''' Table for block &amp;H01C0..&amp;H01FF. Indices 0 and 1 finish the Wobble_Threshold
        ''' group begun in block &amp;H0180. Indices 2..6 hold the Wobble_Step_Num group in the
        ''' five-axis order Xh, Yh, Xb, Yb, Z.
        ''' </summary>
        Private Shared Function GetItemInformation_0x01C0(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The local is default on entry and set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &H1C0 + 2i. Case Else covers Index 31 at &H1FE.
            Select Case Index
                Case 0
                    ' Index 0 at &H1C0 continues the five-axis Wobble_Threshold order from &H1BA,
                    ' &H1BC and &H1BE in the previous block.
                    RetItemInformationSub.Name = "*Wobble_Threshold_Yb"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 1
                    ' Index 1 at &H1C2 completes that group.
                    RetItemInformationSub.Name = "*Wobble_Threshold_Z"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 2
                    ' Wobble_Step_Num starts at &H1C4.
                    RetItemInformationSub.Name = "*Wobble_Step_Num_Xh"
                    RetItemInformationSub.Unit = "(times)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 3
                    ' Index 3 at &H1C6.
                    RetItemInformationSub.Name = "*Wobble_Step_Num_Yh"
                    RetItemInformationSub.Unit = "(times)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 4
                    ' Index 4 at &H1C8.
                    RetItemInformationSub.Name = "*Wobble_Step_Num_Xb"
                    RetItemInformationSub.Unit = "(times)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 5
                    ' Index 5 at &H1CA.
                    RetItemInformationSub.Name = "*Wobble_Step_Num_Yb"
                    RetItemInformationSub.Unit = "(times)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 6
                    ' Index 6 at &H1CC.
                    RetItemInformationSub.Name = "*Wobble_Step_Num_Z"
                    RetItemInformationSub.Unit = "(times)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 7
                    ' Indices 7 and 8 at &H1CE and &H1D0 are reserved and sit between the wobble
                    ' group and the record functions.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 8
                    ' Index 8 at &H1D0.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Indices 9..12 are two select/time pairs: the fail record function at 9/10, with
                ' Bin and US16, and the "*" process record function at 11/12.
                Case 9
                    ' Index 9 at &H1D2.
                    RetItemInformationSub.Name = "Fail_Rec_Func_Select"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Bin
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 10
                    ' Index 10 at &H1D4.
                    RetItemInformationSub.Name = "Fail_Rec_Stop_Time"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 11
                    ' Index 11 at &H1D6.
                    RetItemInformationSub.Name = "*Proc_Rec_Func_Select"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 12
                    ' Index 12 at &H1D8.
                    RetItemInformationSub.Name = "*Proc_Rec_Interval"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 13
                    ' Index 13 at &H1DA, the last reserved word of this block.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Tuning_Completed is the only TuningFlag entry, and it keeps the signed range.
                Case 14
                    ' Index 14 at &H1DC.
                    RetItemInformationSub.Name = "Tuning_Completed"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.TuningFlag
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Gain_ (15..19), Adjust_ (20..24) and Movable_Range_ (25..29) each follow the
                ' five-axis order Xh, Yh, Xb, Yb, Z. The index is the group start plus the axis,
                ' for example Adjust_Yb = 20 + 3 = 23.
                Case 15
                    ' The Gain group starts at &H1DE, unit "(%)" with US16.
                    RetItemInformationSub.Name = "Gain_Xh"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 16
                    ' Index 16 at &H1E0.
                    RetItemInformationSub.Name = "Gain_Yh"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 17
                    ' Index 17 at &H1E2.
                    RetItemInformationSub.Name = "Gain_Xb"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 18
                    ' Index 18 at &H1E4.
                    RetItemInformationSub.Name = "Gain_Yb"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 19
                    ' Index 19 at &H1E6.
                    RetItemInformationSub.Name = "Gain_Z"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 20
                    ' The Adjust group starts at &H1E8, five words in the same axis order.
                    RetItemInformationSub.Name = "Adjust_Xh"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 21
                    ' Index 21 at &H1EA.
                    RetItemInformationSub.Name = "Adjust_Yh"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 22
                    ' Index 22 at &H1EC.
                    RetItemInformationSub.Name = "Adjust_Xb"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 23
                    ' Index 23 at &H1EE.
                    RetItemInformationSub.Name = "Adjust_Yb"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 24
                    ' Index 24 at &H1F0.
                    RetItemInformationSub.Name = "Adjust_Z"
                    RetItemInformationSub.Unit = "(%)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 25
                    ' The Movable_Range group starts at &H1F2 and runs to &H1FA.
                    RetItemInformationSub.Name = "Movable_Range_Xh"
                    RetItemInformationSub.Unit = "(um)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 26
                    ' Index 26 at &H1F4.
                    RetItemInformationSub.Name = "Movable_Range_Yh"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 27
                    ' Index 27 at &H1F6.
                    RetItemInformationSub.Name = "Movable_Range_Xb"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 28
                    ' Index 28 at &H1F8.
                    RetItemInformationSub.Name = "Movable_Range_Yb"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 29
                    ' Index 29 at &H1FA.
                    RetItemInformationSub.Name = "Movable_Range_Z"
                    RetItemInformationSub.Unit = "(μm)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Checksum0 takes the last two words of the block, (high) at Index 30 and (low) at
                ' Index 31. That is byte offsets &H1FC and &H1FE, just below the SharedMemory
                ' blocks starting at &H200.
                Case 30
                    ' Index 30 at &H1FC.
                    RetItemInformationSub.Name = "Checksum0(high)"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case Else
                    ' Case Else is Index 31 at &H1FE.
                    RetItemInformationSub.Name = "Checksum0(low)"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
            End Select

            ' Example: Checksum0(high), Index 30, gives EepromTopAddress + &H1FC, since &H1C0 + 60
            ' = &H1FC.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 14 gives M3Address = M3TopAddress + EepromTopAddress + &H1DC.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 14 gives RamAddress = RamTopAddress + EepromTopAddress + &H1DC.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' The last word this function can return is at EepromTopAddress + &H1FE. The next even
            ' address, &H200, is handled by the SharedMemory-backed block.
            Return ItemInformation

        End Function

        ''' <summary>
        ''' Block &amp;H0200..&amp;H023F. There is no Select Case here: every index 0..31 maps to
        ''' the word at the same position in the SharedMemory pump area. The entry's name, unit,
        ''' conversion and range follow that table. BlockTopAddress is used only for the three
        ''' returned addresses.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0200(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' No ItemInformationSub local is used here, because the descriptive fields come
            ' straight from SharedMemory results.
            Dim ItemInformation As New ItemInformation
            ' Example: Index 5 gives EepromTopAddress + &H20A, and its description comes from
            ' M3RomTopAddress_Pump + 10.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ' Index * 2 turns the word index into a byte offset in the SharedMemory area, just as
            ' it does for EepromAddress. Each of the five fields is read by a separate call with
            ' that same address.
            ItemInformation.Name = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Pump + (Index * 2)).Name
            ' Unit comes from a second call with the same argument as the Name line.
            ItemInformation.Unit = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Pump + (Index * 2)).Unit
            ' ConversionType also comes from a separate call, again with M3RomTopAddress_Pump +
            ' Index * 2.
            ItemInformation.ConversionType = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Pump + (Index * 2)).ConversionType
            ' Maximum from SharedMemory is assigned as it is. This block does not apply the 65535
            ' or 32767 limits used by the literal tables.
            ItemInformation.Maximum = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Pump + (Index * 2)).Maximum
            ' Minimum is taken the same way, the fifth lookup for the same word.
            ItemInformation.Minimum = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Pump + (Index * 2)).Minimum
            ' Every result of this block has EepromAddress between EepromTopAddress + &H200 and
            ' EepromTopAddress + &H23E.
            Return ItemInformation
        End Function
        ''' <summary>
        ''' Block &amp;H0240..&amp;H027F is mirrored from the SharedMemory driver area, word for
        ''' word, in the same way as the pump block.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0240(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The same five-lookup pattern as the pump block, with M3RomTopAddress_Driver as the
            ' SharedMemory base.
            Dim ItemInformation As New ItemInformation
            ' Example: Index 31 gives EepromTopAddress + &H27E and takes its description from
            ' M3RomTopAddress_Driver + 62.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 31 gives M3Address = M3TopAddress + EepromTopAddress + &H27E.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 31 gives RamAddress = RamTopAddress + EepromTopAddress + &H27E.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ' Index * 2 is added to the driver base, so EEPROM word &H240 + 2i maps to
            ' SharedMemory word M3RomTopAddress_Driver + 2i.
            ItemInformation.Name = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Driver + (Index * 2)).Name
            ' Unit is read by its own call with the same argument as the Name line above.
            ItemInformation.Unit = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Driver + (Index * 2)).Unit
            ' ConversionType is read by a separate call to the same SharedMemory address.
            ItemInformation.ConversionType = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Driver + (Index * 2)).ConversionType
            ' Maximum is copied from the SharedMemory description of the same word.
            ItemInformation.Maximum = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Driver + (Index * 2)).Maximum
            ' Minimum is copied from the SharedMemory description of the same word.
            ItemInformation.Minimum = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Driver + (Index * 2)).Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H240 to EepromTopAddress
            ' + &H27E.
            Return ItemInformation

        End Function
        ''' <summary>
        ''' Block &amp;H0280..&amp;H02BF is mirrored from the SharedMemory security area, word for
        ''' word.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0280(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The same pattern as the pump block, with M3RomTopAddress_Security as the base.
            Dim ItemInformation As New ItemInformation
            ' Example: Index 16 gives EepromTopAddress + &H2A0 and takes its description from
            ' M3RomTopAddress_Security + 32.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 16 gives M3Address = M3TopAddress + EepromTopAddress + &H2A0.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 16 gives RamAddress = RamTopAddress + EepromTopAddress + &H2A0.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ' EEPROM word &H280 + 2i maps to M3RomTopAddress_Security + 2i. Index 0 reads the
            ' security base itself.
            ItemInformation.Name = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Security + (Index * 2)).Name
            ' Unit comes from a separate lookup with the same argument as the Name line.
            ItemInformation.Unit = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Security + (Index * 2)).Unit
            ' ConversionType comes from a separate lookup with the same argument.
            ItemInformation.ConversionType = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Security + (Index * 2)).ConversionType
            ' Maximum is copied from the SharedMemory description of the same word.
            ItemInformation.Maximum = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Security + (Index * 2)).Maximum
            ' Minimum is copied from the SharedMemory description of the same word.
            ItemInformation.Minimum = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Security + (Index * 2)).Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H280 to EepromTopAddress
            ' + &H2BE.
            Return ItemInformation

        End Function
        ''' <summary>
        ''' Block &amp;H02C0..&amp;H02FF is mirrored from the SharedMemory rotation area, word for
        ''' word.
        ''' </summary>
        Private Shared Function GetItemInformation_0x02C0(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The same pattern as the pump block, with M3RomTopAddress_Rotation as the base.
            Dim ItemInformation As New ItemInformation
            ' Example: Index 1 gives EepromTopAddress + &H2C2 and takes its description from
            ' M3RomTopAddress_Rotation + 2.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 1 gives M3Address = M3TopAddress + EepromTopAddress + &H2C2.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 1 gives RamAddress = RamTopAddress + EepromTopAddress + &H2C2.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ' EEPROM word &H2C0 + 2i maps to M3RomTopAddress_Rotation + 2i.
            ItemInformation.Name = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Rotation + (Index * 2)).Name
            ' Unit comes from a separate lookup with the same argument as the Name line.
            ItemInformation.Unit = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Rotation + (Index * 2)).Unit
            ' ConversionType comes from a separate lookup with the same argument.
            ItemInformation.ConversionType = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Rotation + (Index * 2)).ConversionType
            ' Maximum is copied from the SharedMemory description of the same word.
            ItemInformation.Maximum = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Rotation + (Index * 2)).Maximum
            ' Minimum is copied from the SharedMemory description of the same word.
            ItemInformation.Minimum = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Rotation + (Index * 2)).Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H2C0 to EepromTopAddress
            ' + &H2FE.
            Return ItemInformation

        End Function
        ''' <summary>
        ''' Block &amp;H0300..&amp;H033F is mirrored from the SharedMemory option area, word for
        ''' word.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0300(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The same pattern as the pump block, with M3RomTopAddress_Option as the base.
            Dim ItemInformation As New ItemInformation
            ' Example: Index 20 gives EepromTopAddress + &H328 and takes its description from
            ' M3RomTopAddress_Option + 40.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 20 gives M3Address = M3TopAddress + EepromTopAddress + &H328.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 20 gives RamAddress = RamTopAddress + EepromTopAddress + &H328.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ' EEPROM word &H300 + 2i maps to M3RomTopAddress_Option + 2i.
            ItemInformation.Name = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Option + (Index * 2)).Name
            ' Unit comes from a separate lookup with the same argument as the Name line.
            ItemInformation.Unit = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Option + (Index * 2)).Unit
            ' ConversionType comes from a separate lookup with the same argument.
            ItemInformation.ConversionType = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Option + (Index * 2)).ConversionType
            ' Maximum is copied from the SharedMemory description of the same word.
            ItemInformation.Maximum = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Option + (Index * 2)).Maximum
            ' Minimum is copied from the SharedMemory description of the same word.
            ItemInformation.Minimum = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Option + (Index * 2)).Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H300 to EepromTopAddress
            ' + &H33E.
            Return ItemInformation

        End Function
        ''' <summary>
        ''' Block &amp;H0340..&amp;H037F is mirrored from the SharedMemory reserved area, word for
        ''' word. It is the last of the six mirrored blocks.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0340(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The same pattern as the pump block, with M3RomTopAddress_Reserved as the base.
            Dim ItemInformation As New ItemInformation
            ' Example: Index 0 gives EepromTopAddress + &H340 and takes its description from
            ' M3RomTopAddress_Reserved.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 0 gives M3Address = M3TopAddress + EepromTopAddress + &H340.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 0 gives RamAddress = RamTopAddress + EepromTopAddress + &H340.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ' EEPROM word &H340 + 2i maps to M3RomTopAddress_Reserved + 2i. Index 31 reads base +
            ' 62.
            ItemInformation.Name = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Reserved + (Index * 2)).Name
            ' Unit comes from a separate lookup with the same argument as the Name line.
            ItemInformation.Unit = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Reserved + (Index * 2)).Unit
            ' ConversionType comes from a separate lookup with the same argument.
            ItemInformation.ConversionType = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Reserved + (Index * 2)).ConversionType
            ' Maximum is copied from the SharedMemory description of the same word.
            ItemInformation.Maximum = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Reserved + (Index * 2)).Maximum
            ' Minimum is copied from the SharedMemory description of the same word.
            ItemInformation.Minimum = SharedMemory.Item.GetItemInformation(SharedMemory.Address.M3RomTopAddress_Reserved + (Index * 2)).Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H340 to EepromTopAddress
            ' + &H37E. The next block, &H380, has a literal table again.
            Return ItemInformation

        End Function
        ''' <summary>
        ''' Table for block &amp;H0380..&amp;H03BF. Reserved words take Indices 6..13, 21..23 and
        ''' 25..31, and they all share one record with the signed range and no conversion.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0380(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The local is default on entry and set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &H380 + 2i. Case Else covers Index 31 at &H3BE.
            Select Case Index
                ' Indices 0 and 1 are times in "(s)" with US16Divide10, while Indices 2 and 3 are
                ' "(ms)" with plain US16. The unit and the conversion have to be changed together.
                Case 0
                    ' Index 0 at &H380.
                    RetItemInformationSub.Name = "Ack_Marker"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 1
                    ' Index 1 at &H382.
                    RetItemInformationSub.Name = "Receive_Interval_Marker"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 2
                    ' Index 2 at &H384.
                    RetItemInformationSub.Name = "Rx2TxWait_msec"
                    RetItemInformationSub.Unit = "(ms)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 3
                    ' Index 3 at &H386.
                    RetItemInformationSub.Name = "RS485_Ack_Delay"
                    RetItemInformationSub.Unit = "(ms)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 4
                    ' Index 4 at &H388, EnableActive with the unsigned range.
                    RetItemInformationSub.Name = "RS485_Terminator_Option"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.EnableActive
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 5
                    ' Index 5 at &H38A, unit "(s)" with US16.
                    RetItemInformationSub.Name = "Serial_Com_Timeout_Max"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 6
                    ' Indices 6..13 at &H38C..&H39A are "*Reserved" with the signed range.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 7
                    ' Index 7 at &H38E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 8
                    ' Index 8 at &H390.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 9
                    ' Index 9 at &H392.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 10
                    ' Index 10 at &H394.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 11
                    ' Index 11 at &H396.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 12
                    ' Index 12 at &H398.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 13
                    ' Index 13 at &H39A, the last reserved word before the retry counts.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Indices 14..20 hold retry counts, I/O on/off delays and timeouts. The counts and
                ' millisecond delays are US16, and the three "(s)" timeouts are US16Divide10.
                Case 14
                    RetItemInformationSub.Name = "CMD_TRx_Retry_Num"
                    RetItemInformationSub.Unit = "(times)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 15
                    ' Index 15 at &H39E.
                    RetItemInformationSub.Name = "Ack_Nak_Retry_Num"
                    RetItemInformationSub.Unit = "(times)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 16
                    ' Indices 16 and 17 at &H3A0 and &H3A2 are an On/Off delay pair in "(ms)".
                    RetItemInformationSub.Name = "IO_Access_On_Delay"
                    RetItemInformationSub.Unit = "(ms)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 17
                    ' Index 17 at &H3A2.
                    RetItemInformationSub.Name = "IO_Access_Off_Delay"
                    RetItemInformationSub.Unit = "(ms)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 18
                    ' Indices 18 and 19 at &H3A4 and &H3A6 are the start and complete timeouts.
                    RetItemInformationSub.Name = "Tuning_Start_Timeout"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 19
                    ' Index 19 at &H3A6.
                    RetItemInformationSub.Name = "Tuning_Complete_Timeout"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 20
                    ' Index 20 at &H3A8.
                    RetItemInformationSub.Name = "AMB_Man_Cent_Timeout"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 21
                    ' Indices 21..23 at &H3AA..&H3AE are reserved.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 22
                    ' Index 22 at &H3AC.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 23
                    ' Index 23 at &H3AE.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 24
                    ' Index 24 at &H3B0. It pairs US16Divide10 and "(Hz)" with the signed range
                    ' -32768..32767, not the unsigned range used by the speed words elsewhere.
                    RetItemInformationSub.Name = "CPU_Reboot_Speed_Threshold"
                    RetItemInformationSub.Unit = "(Hz)"
                    RetItemInformationSub.ConversionType = ConversionType.US16Divide10
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 25
                    ' Indices 25..31 at &H3B2..&H3BE are reserved.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 26
                    ' Index 26 at &H3B4.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 27
                    ' Index 27 at &H3B6.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 28
                    ' Index 28 at &H3B8.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 29
                    ' Index 29 at &H3BA.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 30
                    ' Index 30 at &H3BC.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case Else
                    ' Case Else is Index 31 at &H3BE.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
            End Select

            ' Example: Index 14 (CMD_TRx_Retry_Num) gives EepromTopAddress + &H39C, since &H380 +
            ' 28 = &H39C.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 4 gives M3Address = M3TopAddress + EepromTopAddress + &H388.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 4 gives RamAddress = RamTopAddress + EepromTopAddress + &H388.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H380 to EepromTopAddress
            ' + &H3BE.
            Return ItemInformation

        End Function
        ''' <summary>
        ''' Table for block &amp;H03C0..&amp;H03FF. Indices 0..29 are reserved, and only the last
        ''' two words carry data.
        ''' </summary>
        Private Shared Function GetItemInformation_0x03C0(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The local is default on entry and set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &H3C0 + 2i. Indices 0..29 cover &H3C0..&H3FA and all give the
            ' reserved record.
            Select Case Index
                Case 0
                    ' Index 0 at &H3C0.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 1
                    ' Index 1 at &H3C2.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 2
                    ' Index 2 at &H3C4.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 3
                    ' Index 3 at &H3C6.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 4
                    ' Index 4 at &H3C8.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 5
                    ' Index 5 at &H3CA.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 6
                    ' Index 6 at &H3CC.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 7
                    ' Index 7 at &H3CE.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 8
                    ' Index 8 at &H3D0.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 9
                    ' Index 9 at &H3D2.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 10
                    ' Index 10 at &H3D4.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 11
                    ' Index 11 at &H3D6.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 12
                    ' Index 12 at &H3D8.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 13
                    ' Index 13 at &H3DA.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 14
                    ' Index 14 at &H3DC.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 15
                    ' Index 15 at &H3DE.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 16
                    ' Index 16 at &H3E0.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 17
                    ' Index 17 at &H3E2.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 18
                    ' Index 18 at &H3E4.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 19
                    ' Index 19 at &H3E6.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 20
                    ' Index 20 at &H3E8.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 21
                    ' Index 21 at &H3EA.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 22
                    ' Index 22 at &H3EC.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 23
                    ' Index 23 at &H3EE.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 24
                    ' Index 24 at &H3F0.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 25
                    ' Index 25 at &H3F2.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 26
                    ' Index 26 at &H3F4.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 27
                    ' Index 27 at &H3F6.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 28
                    ' Index 28 at &H3F8.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 29
                    ' Index 29 at &H3FA, the last reserved word before the checksum.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Checksum1 sits at the same positions as Checksum0 in block &H01C0, (high) at
                ' Index 30 and (low) at Index 31. The two checksums are &H200 bytes apart: &H3FC
                ' against &H1FC.
                Case 30
                    ' Index 30 at &H3FC.
                    RetItemInformationSub.Name = "Checksum1(high)"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case Else
                    ' Case Else is Index 31 at &H3FE.
                    RetItemInformationSub.Name = "Checksum1(low)"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
            End Select

            ' Example: Checksum1(high), Index 30, gives EepromTopAddress + &H3FC.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 30 gives M3Address = M3TopAddress + EepromTopAddress + &H3FC.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 30 gives RamAddress = RamTopAddress + EepromTopAddress + &H3FC.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H3C0 to EepromTopAddress
            ' + &H3FE.
            Return ItemInformation

        End Function
        ''' <summary>
        ''' Table for block &amp;H0400..&amp;H043F. Every index gives the same "*Reserved" record,
        ''' so words here differ only in their returned addresses.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0400(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The local is default on entry and set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &H400 + 2i, and every Case fills in identical values.
            Select Case Index
                Case 0
                    ' Index 0 at &H400, the first word of the four fully reserved blocks.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 1
                    ' Index 1 at &H402.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 2
                    ' Index 2 at &H404.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 3
                    ' Index 3 at &H406.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 4
                    ' Index 4 at &H408.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 5
                    ' Index 5 at &H40A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 6
                    ' Index 6 at &H40C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 7
                    ' Index 7 at &H40E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 8
                    ' Index 8 at &H410.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 9
                    ' Index 9 at &H412.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 10
                    ' Index 10 at &H414.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 11
                    ' Index 11 at &H416.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 12
                    ' Index 12 at &H418.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 13
                    ' Index 13 at &H41A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 14
                    ' Index 14 at &H41C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 15
                    ' Index 15 at &H41E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 16
                    ' Index 16 at &H420.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 17
                    ' Index 17 at &H422.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 18
                    ' Index 18 at &H424.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 19
                    ' Index 19 at &H426.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 20
                    ' Index 20 at &H428.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 21
                    ' Index 21 at &H42A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 22
                    ' Index 22 at &H42C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 23
                    ' Index 23 at &H42E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 24
                    ' Index 24 at &H430.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 25
                    ' Index 25 at &H432.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 26
                    ' Index 26 at &H434.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 27
                    ' Index 27 at &H436.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 28
                    ' Index 28 at &H438.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 29
                    ' Index 29 at &H43A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 30
                    ' Index 30 at &H43C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case Else
                    ' Case Else is Index 31 at &H43E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
            End Select

            ' Example: Index 31 gives EepromTopAddress + &H43E.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 31 gives M3Address = M3TopAddress + EepromTopAddress + &H43E.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 31 gives RamAddress = RamTopAddress + EepromTopAddress + &H43E.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' Only the three addresses distinguish one result of this block from another.
            Return ItemInformation

        End Function
        ''' <summary>
        ''' Table for block &amp;H0440..&amp;H047F. Every index gives the same "*Reserved" record
        ''' with the signed range and no conversion.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0440(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The local is default on entry and set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &H440 + 2i, and every Case fills in identical values.
            Select Case Index
                Case 0
                    ' Index 0 at &H440.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 1
                    ' Index 1 at &H442.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 2
                    ' Index 2 at &H444.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 3
                    ' Index 3 at &H446.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 4
                    ' Index 4 at &H448.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 5
                    ' Index 5 at &H44A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 6
                    ' Index 6 at &H44C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 7
                    ' Index 7 at &H44E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 8
                    ' Index 8 at &H450.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 9
                    ' Index 9 at &H452.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 10
                    ' Index 10 at &H454.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 11
                    ' Index 11 at &H456.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 12
                    ' Index 12 at &H458.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 13
                    ' Index 13 at &H45A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 14
                    ' Index 14 at &H45C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 15
                    ' Index 15 at &H45E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 16
                    ' Index 16 at &H460.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 17
                    ' Index 17 at &H462.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 18
                    ' Index 18 at &H464.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 19
                    ' Index 19 at &H466.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 20
                    ' Index 20 at &H468.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 21
                    ' Index 21 at &H46A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 22
                    ' Index 22 at &H46C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 23
                    ' Index 23 at &H46E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 24
                    ' Index 24 at &H470.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 25
                    ' Index 25 at &H472.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 26
                    ' Index 26 at &H474.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 27
                    ' Index 27 at &H476.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 28
                    ' Index 28 at &H478.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 29
                    ' Index 29 at &H47A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 30
                    ' Index 30 at &H47C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case Else
                    ' Case Else is Index 31 at &H47E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
            End Select

            ' Example: Index 16 gives EepromTopAddress + &H460.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 16 gives M3Address = M3TopAddress + EepromTopAddress + &H460.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 16 gives RamAddress = RamTopAddress + EepromTopAddress + &H460.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H440 to EepromTopAddress
            ' + &H47E.
            Return ItemInformation

        End Function
        ''' <summary>
        ''' Table for block &amp;H0480..&amp;H04BF. Every index gives the same "*Reserved" record
        ''' with the signed range and no conversion.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0480(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The local is default on entry and set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &H480 + 2i, and every Case fills in identical values.
            Select Case Index
                Case 0
                    ' Index 0 at &H480.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 1
                    ' Index 1 at &H482.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 2
                    ' Index 2 at &H484.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 3
                    ' Index 3 at &H486.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 4
                    ' Index 4 at &H488.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 5
                    ' Index 5 at &H48A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 6
                    ' Index 6 at &H48C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 7
                    ' Index 7 at &H48E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 8
                    ' Index 8 at &H490.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 9
                    ' Index 9 at &H492.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 10
                    ' Index 10 at &H494.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 11
                    ' Index 11 at &H496.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 12
                    ' Index 12 at &H498.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 13
                    ' Index 13 at &H49A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 14
                    ' Index 14 at &H49C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 15
                    ' Index 15 at &H49E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 16
                    ' Index 16 at &H4A0.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 17
                    ' Index 17 at &H4A2.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 18
                    ' Index 18 at &H4A4.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 19
                    ' Index 19 at &H4A6.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 20
                    ' Index 20 at &H4A8.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 21
                    ' Index 21 at &H4AA.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 22
                    ' Index 22 at &H4AC.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 23
                    ' Index 23 at &H4AE.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 24
                    ' Index 24 at &H4B0.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 25
                    ' Index 25 at &H4B2.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 26
                    ' Index 26 at &H4B4.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 27
                    ' Index 27 at &H4B6.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 28
                    ' Index 28 at &H4B8.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 29
                    ' Index 29 at &H4BA.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 30
                    ' Index 30 at &H4BC.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case Else
                    ' Case Else is Index 31 at &H4BE.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
            End Select

            ' Example: Index 1 gives EepromTopAddress + &H482.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 1 gives M3Address = M3TopAddress + EepromTopAddress + &H482.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 1 gives RamAddress = RamTopAddress + EepromTopAddress + &H482.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H480 to EepromTopAddress
            ' + &H4BE.
            Return ItemInformation

        End Function
        ''' <summary>
        ''' Table for block &amp;H04C0..&amp;H04FF, the last of the four fully reserved blocks
        ''' between &amp;H400 and &amp;H4FF.
        ''' </summary>
        Private Shared Function GetItemInformation_0x04C0(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The local is default on entry and set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &H4C0 + 2i, and every Case fills in identical values.
            Select Case Index
                Case 0
                    ' Index 0 at &H4C0.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 1
                    ' Index 1 at &H4C2.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 2
                    ' Index 2 at &H4C4.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 3
                    ' Index 3 at &H4C6.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 4
                    ' Index 4 at &H4C8.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 5
                    ' Index 5 at &H4CA.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 6
                    ' Index 6 at &H4CC.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 7
                    ' Index 7 at &H4CE.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 8
                    ' Index 8 at &H4D0.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 9
                    ' Index 9 at &H4D2.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 10
                    ' Index 10 at &H4D4.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 11
                    ' Index 11 at &H4D6.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 12
                    ' Index 12 at &H4D8.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 13
                    ' Index 13 at &H4DA.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 14
                    ' Index 14 at &H4DC.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 15
                    ' Index 15 at &H4DE.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 16
                    ' Index 16 at &H4E0.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 17
                    ' Index 17 at &H4E2.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 18
                    ' Index 18 at &H4E4.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 19
                    ' Index 19 at &H4E6.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 20
                    ' Index 20 at &H4E8.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 21
                    ' Index 21 at &H4EA.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 22
                    ' Index 22 at &H4EC.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 23
                    ' Index 23 at &H4EE.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 24
                    ' Index 24 at &H4F0.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 25
                    ' Index 25 at &H4F2.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 26
                    ' Index 26 at &H4F4.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 27
                    ' Index 27 at &H4F6.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 28
                    ' Index 28 at &H4F8.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 29
                    ' Index 29 at &H4FA.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 30
                    ' Index 30 at &H4FC.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case Else
                    ' Case Else is Index 31 at &H4FE.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
            End Select

            ' Example: Index 31 gives EepromTopAddress + &H4FE, the last word before block &H500.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 31 gives M3Address = M3TopAddress + EepromTopAddress + &H4FE.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 31 gives RamAddress = RamTopAddress + EepromTopAddress + &H4FE.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H4C0 to EepromTopAddress
            ' + &H4FE.
            Return ItemInformation

        End Function
        ''' <summary>
        ''' Table for block &amp;H0500..&amp;H053F. Index 0 is the ADC config word, Indices 1..8 are
        ''' the eight ADC offsets, and Indices 9..31 are reserved.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0500(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' Here Address is the element number shown in the offset names, not a byte offset and
            ' not an EEPROM address.
            Dim Address As Integer = 0
            ' The local is default on entry and set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &H500 + 2i. Case Else covers Index 31 at &H53E.
            Select Case Index
                Case 0
                    ' Index 0 at &H500 has the unsigned range and no conversion.
                    RetItemInformationSub.Name = "*Adjust_ADC_Config"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Offset element n sits at Index n + 1, so Index 1 is "[0]" and Index 8 is "[7]".
                ' These names show one element number without padding, unlike the two-digit byte
                ' ranges of the ASCII fields.
                Case 1
                    ' For the offsets Address = Index - 1, so Index 1 at &H502 is element 0.
                    Address = 0
                    ' The format inserts the Integer directly without PadLeft, so element 0 shows
                    ' as "[0]", not "[00]".
                    RetItemInformationSub.Name = String.Format("*Adjust_ADC_Offset [{0}]", Address)
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 2
                    ' Index 2 at &H504, element 1.
                    Address = 1
                    RetItemInformationSub.Name = String.Format("*Adjust_ADC_Offset [{0}]", Address)
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 3
                    ' Index 3 at &H506, element 2.
                    Address = 2
                    RetItemInformationSub.Name = String.Format("*Adjust_ADC_Offset [{0}]", Address)
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 4
                    ' Index 4 at &H508, element 3.
                    Address = 3
                    RetItemInformationSub.Name = String.Format("*Adjust_ADC_Offset [{0}]", Address)
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 5
                    ' Index 5 at &H50A, element 4.
                    Address = 4
                    RetItemInformationSub.Name = String.Format("*Adjust_ADC_Offset [{0}]", Address)
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 6
                    ' Index 6 at &H50C, element 5.
                    Address = 5
                    RetItemInformationSub.Name = String.Format("*Adjust_ADC_Offset [{0}]", Address)
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 7
                    ' Index 7 at &H50E, element 6.
                    Address = 6
                    RetItemInformationSub.Name = String.Format("*Adjust_ADC_Offset [{0}]", Address)
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 8
                    ' Index 8 at &H510, element 7, the last offset word.
                    Address = 7
                    RetItemInformationSub.Name = String.Format("*Adjust_ADC_Offset [{0}]", Address)
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 9
                    ' Indices 9..31 at &H512..&H53E are "*Reserved" with the signed range.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 10
                    ' Index 10 at &H514.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 11
                    ' Index 11 at &H516.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 12
                    ' Index 12 at &H518.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 13
                    ' Index 13 at &H51A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 14
                    ' Index 14 at &H51C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 15
                    ' Index 15 at &H51E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 16
                    ' Index 16 at &H520.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 17
                    ' Index 17 at &H522.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 18
                    ' Index 18 at &H524.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 19
                    ' Index 19 at &H526.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 20
                    ' Index 20 at &H528.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 21
                    ' Index 21 at &H52A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 22
                    ' Index 22 at &H52C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 23
                    ' Index 23 at &H52E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 24
                    ' Index 24 at &H530.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 25
                    ' Index 25 at &H532.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 26
                    ' Index 26 at &H534.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 27
                    ' Index 27 at &H536.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 28
                    ' Index 28 at &H538.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 29
                    ' Index 29 at &H53A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 30
                    ' Index 30 at &H53C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case Else
                    ' Case Else is Index 31 at &H53E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
            End Select

            ' Example: Index 8 (*Adjust_ADC_Offset [7]) gives EepromTopAddress + &H510, since
            ' &H500 + 16 = &H510.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 1 gives M3Address = M3TopAddress + EepromTopAddress + &H502.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 1 gives RamAddress = RamTopAddress + EepromTopAddress + &H502.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H500 to EepromTopAddress
            ' + &H53E.
            Return ItemInformation

        End Function
        ''' <summary>
        ''' Table for block &amp;H0540..&amp;H057F. Indices 0 and 1 are the temperature table words.
        ''' Indices 2..13 are four groups of three words, for TMS, OP1, OP2 and OP3, and group k
        ''' starts at Index 2 + 3k.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0540(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' Here Address is the byte offset inside the SV_Param_Version ASCII field and is used
            ' only for the names.
            Dim Address As Integer = 0
            ' The local is default on entry and set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &H540 + 2i. Case Else covers Index 31 at &H57E.
            Select Case Index
                Case 0
                    ' Index 0 at &H540.
                    RetItemInformationSub.Name = "*Temp_Table_TMS_OP1"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 1
                    ' Index 1 at &H542.
                    RetItemInformationSub.Name = "*Temp_Table_OP2_OP3"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Within each group of three, Hyst_High and Hyst_Low are signed degree C words and
                ' Parameter is unsigned. For example OP2 occupies Indices 8, 9 and 10.
                Case 2
                    ' The TMS group starts at &H544: Hyst_High, Hyst_Low, then Parameter at &H548.
                    RetItemInformationSub.Name = "*TMS_Temp_Ctrl_Hyst_High"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 3
                    ' Index 3 at &H546.
                    RetItemInformationSub.Name = "*TMS_Temp_Ctrl_Hyst_Low"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 4
                    ' Index 4 at &H548, the unsigned Parameter word of the TMS group.
                    RetItemInformationSub.Name = "*TMS_Temp_Ctrl_Parameter"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 5
                    ' The OP1 group starts at &H54A.
                    RetItemInformationSub.Name = "*OP1_Temp_Ctrl_Hyst_High"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 6
                    ' Index 6 at &H54C.
                    RetItemInformationSub.Name = "*OP1_Temp_Ctrl_Hyst_Low"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 7
                    ' Index 7 at &H54E.
                    RetItemInformationSub.Name = "*OP1_Temp_Ctrl_Parameter"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 8
                    ' The OP2 group starts at &H550.
                    RetItemInformationSub.Name = "*OP2_Temp_Ctrl_Hyst_High"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 9
                    ' Index 9 at &H552.
                    RetItemInformationSub.Name = "*OP2_Temp_Ctrl_Hyst_Low"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 10
                    ' Index 10 at &H554.
                    RetItemInformationSub.Name = "*OP2_Temp_Ctrl_Parameter"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 11
                    ' The OP3 group starts at &H556 and ends with its Parameter word at &H55A.
                    RetItemInformationSub.Name = "*OP3_Temp_Ctrl_Hyst_High"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 12
                    ' Index 12 at &H558.
                    RetItemInformationSub.Name = "*OP3_Temp_Ctrl_Hyst_Low"
                    RetItemInformationSub.Unit = "(degree C)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 13
                    ' Index 13 at &H55A.
                    RetItemInformationSub.Name = "*OP3_Temp_Ctrl_Parameter"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 14
                    ' Indices 14..25 at &H55C..&H572 are "*Reserved" with the signed range.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 15
                    ' Index 15 at &H55E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 16
                    ' Index 16 at &H560.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 17
                    ' Index 17 at &H562.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 18
                    ' Index 18 at &H564.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 19
                    ' Index 19 at &H566.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 20
                    ' Index 20 at &H568.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 21
                    ' Index 21 at &H56A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 22
                    ' Index 22 at &H56C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 23
                    ' Index 23 at &H56E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 24
                    ' Index 24 at &H570.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 25
                    ' Index 25 at &H572, the last reserved word before the version field.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Indices 26..29 hold SV_Param_Version, four ASCII words covering bytes 00..07, or
                ' eight characters. The offsets are numbered the same way as Pump_Model in block
                ' &H0000.
                Case 26
                    ' For SV_Param_Version, Address = (Index - 26) * 2. Index 26 sits at block
                    ' byte &H574.
                    Address = 0
                    ' With Address = 0 the format yields "SV_Param_Version [00..01]".
                    RetItemInformationSub.Name = String.Format("SV_Param_Version [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 27
                    ' Index 27 gives Address 2 and the name "[02..03]", at &H576.
                    Address = 2
                    RetItemInformationSub.Name = String.Format("SV_Param_Version [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 28
                    ' Index 28 gives Address 4 and the name "[04..05]", at &H578.
                    Address = 4
                    RetItemInformationSub.Name = String.Format("SV_Param_Version [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 29
                    ' Index 29 gives Address 6 and the name "[06..07]", at &H57A. The field spans
                    ' &H574..&H57B.
                    Address = 6
                    RetItemInformationSub.Name = String.Format("SV_Param_Version [{0}..{1}]", Address.ToString.PadLeft(2, "0"c), (Address + 1).ToString.PadLeft(2, "0"c))
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Ascii
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' The two Software_Switch words close the block at Indices 30 and 31, and both use
                ' Bin.
                Case 30
                    ' Index 30 at &H57C.
                    RetItemInformationSub.Name = "Software_Switch_0"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Bin
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case Else
                    ' Case Else is Index 31 at &H57E.
                    RetItemInformationSub.Name = "Software_Switch_1"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.Bin
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
            End Select

            ' Example: Index 30 (Software_Switch_0) gives EepromTopAddress + &H57C, since &H540 +
            ' 60 = &H57C.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 26 gives M3Address = M3TopAddress + EepromTopAddress + &H574.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 26 gives RamAddress = RamTopAddress + EepromTopAddress + &H574.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H540 to EepromTopAddress
            ' + &H57E.
            Return ItemInformation

        End Function
        ''' <summary>
        ''' Table for block &amp;H0580..&amp;H05BF, which holds the counters.
        ''' </summary>
        Private Shared Function GetItemInformation_0x0580(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The local is default on entry and set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &H580 + 2i. Case Else covers Index 31 at &H5BE.
            Select Case Index
                ' Indices 0..7 are four counters, each split into a (high) word at the even index
                ' and a (low) word after it: pump minutes at 0/1, controller minutes at 2/3, motor
                ' overload minutes at 4/5, starts at 6/7. This table gives each half its own
                ' 0..65535 range and does not join them.
                Case 0
                    ' Index 0 at &H580 holds the high half and Index 1 at &H582 the low half.
                    RetItemInformationSub.Name = "Pump_Min_Counter(high)"
                    RetItemInformationSub.Unit = "(min)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 1
                    ' Index 1 at &H582.
                    RetItemInformationSub.Name = "Pump_Min_Counter(low)"
                    RetItemInformationSub.Unit = "(min)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 2
                    ' Ctrl_Min_Counter occupies &H584 and &H586.
                    RetItemInformationSub.Name = "Ctrl_Min_Counter(high)"
                    RetItemInformationSub.Unit = "(min)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 3
                    ' Index 3 at &H586.
                    RetItemInformationSub.Name = "Ctrl_Min_Counter(low)"
                    RetItemInformationSub.Unit = "(min)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 4
                    ' The motor overload counter occupies &H588 and &H58A. It uses
                    ' ConversionType.None, unlike the other split counters, which use US16.
                    RetItemInformationSub.Name = "*Motor_Overload_Min_Counter(high)"
                    RetItemInformationSub.Unit = "(min)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 5
                    ' Index 5 at &H58A.
                    RetItemInformationSub.Name = "*Motor_Overload_Min_Counter(low)"
                    RetItemInformationSub.Unit = "(min)"
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 6
                    ' Start_Counter occupies &H58C and &H58E with unit "(times)".
                    RetItemInformationSub.Name = "Start_Counter(high)"
                    RetItemInformationSub.Unit = "(times)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 7
                    ' Index 7 at &H58E.
                    RetItemInformationSub.Name = "Start_Counter(low)"
                    RetItemInformationSub.Unit = "(times)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 8
                    ' Index 8 at &H590, a single-word counter in "(pt)".
                    RetItemInformationSub.Name = "Power_Fail_Counter"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 9
                    ' Index 9 at &H592.
                    RetItemInformationSub.Name = "Damage_Counter_1"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 10
                    ' Index 10 at &H594.
                    RetItemInformationSub.Name = "Damage_Counter_2 (Air)"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Indices 11..15 hold the disturbance counters in the five-axis order Xh, Yh, Xb,
                ' Yb, Z, the same order as the Dist_ settings in block &H0180.
                Case 11
                    ' Dist_Counter_Xh at &H596 starts the five-axis counters, which run to &H59E.
                    RetItemInformationSub.Name = "Dist_Counter_Xh"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 12
                    ' Index 12 at &H598.
                    RetItemInformationSub.Name = "Dist_Counter_Yh"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 13
                    ' Index 13 at &H59A.
                    RetItemInformationSub.Name = "Dist_Counter_Xb"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 14
                    ' Index 14 at &H59C.
                    RetItemInformationSub.Name = "Dist_Counter_Yb"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 15
                    ' Index 15 at &H59E.
                    RetItemInformationSub.Name = "Dist_Counter_Z"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Indices 16..18 are the three ImbalanceFlag words for H, B and Z, and they keep
                ' the signed range.
                Case 16
                    ' Index 16 at &H5A0.
                    RetItemInformationSub.Name = "Imbalance_Detected_H"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.ImbalanceFlag
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 17
                    ' Index 17 at &H5A2.
                    RetItemInformationSub.Name = "Imbalance_Detected_B"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.ImbalanceFlag
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 18
                    ' Index 18 at &H5A4.
                    RetItemInformationSub.Name = "Imbalance_Detected_Z"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.ImbalanceFlag
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Indices 19..23 hold the wobble counters in the five-axis order. Unlike most "*"
                ' entries, they use US16.
                Case 19
                    ' The wobble counters start at &H5A6 and run to &H5AE.
                    RetItemInformationSub.Name = "*Wobble_Counter_Xh"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 20
                    ' Index 20 at &H5A8.
                    RetItemInformationSub.Name = "*Wobble_Count_Yh"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 21
                    ' Index 21 at &H5AA.
                    RetItemInformationSub.Name = "*Wobble_Count_Xb"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 22
                    ' Index 22 at &H5AC.
                    RetItemInformationSub.Name = "*Wobble_Count_Yb"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 23
                    ' Index 23 at &H5AE.
                    RetItemInformationSub.Name = "*Wobble_Count_Z"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 24
                    ' Index 24 at &H5B0.
                    RetItemInformationSub.Name = "Power_Fail_Touchdown_Counter"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 25
                    ' Index 25 at &H5B2.
                    RetItemInformationSub.Name = "Power_Fail_Sub_Damage_Counter"
                    RetItemInformationSub.Unit = "(pt)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 26
                    ' Indices 26..30 at &H5B4..&H5BC are "*Reserved".
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 27
                    ' Index 27 at &H5B6.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 28
                    ' Index 28 at &H5B8.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 29
                    ' Index 29 at &H5BA.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 30
                    ' Index 30 at &H5BC.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case Else
                    ' Case Else is Index 31 at &H5BE. It pairs US16 with the signed range
                    ' -32768..32767.
                    RetItemInformationSub.Name = "CPU_Reboot_Counter"
                    RetItemInformationSub.Unit = "(times)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
            End Select

            ' Example: Index 0 (Pump_Min_Counter(high)) gives EepromTopAddress + &H580, and Case
            ' Else (Index 31) gives &H5BE.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 8 gives M3Address = M3TopAddress + EepromTopAddress + &H590.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 8 gives RamAddress = RamTopAddress + EepromTopAddress + &H590.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H580 to EepromTopAddress
            ' + &H5BE.
            Return ItemInformation
        End Function
        ''' <summary>
        ''' Table for block &amp;H05C0..&amp;H05FF. It holds three acceleration slots, three brake
        ''' slots and the event bookkeeping words.
        ''' </summary>
        Private Shared Function GetItemInformation_0x05C0(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The local is default on entry and set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Index i sits at byte &H5C0 + 2i. Case Else covers Index 31 at &H5FE.
            Select Case Index
                ' Accel_Time_Pointer at Index 0 is limited to 0..2, one value per slot. Slot n has
                ' its time at 1 + 4n and its stamp at 2 + 4n, followed by two "^" words, so slot 2
                ' ends at Index 12. A fourth slot would need both a raised Maximum and four more
                ' words.
                Case 0
                    ' Index 0 at &H5C0.
                    RetItemInformationSub.Name = "Accel_Time_Pointer"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 2
                    RetItemInformationSub.Minimum = 0&
                Case 1
                    ' Slot 0's time is at &H5C2.
                    RetItemInformationSub.Name = "Accel_Time_0"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 2
                    ' Slot 0's stamp is at &H5C4.
                    RetItemInformationSub.Name = "Accel_0_Time_Stamp"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Indices 3 and 4 carry the literal name "^" instead of a name of their own.
                ' Several words in this block share that name, so only EepromAddress tells them
                ' apart.
                Case 3
                    ' Index 3 at &H5C6.
                    RetItemInformationSub.Name = "^"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 4
                    ' Index 4 at &H5C8.
                    RetItemInformationSub.Name = "^"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 5
                    ' Slot 1's time is at &H5CA.
                    RetItemInformationSub.Name = "Accel_Time_1"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 6
                    ' Slot 1's stamp is at &H5CC.
                    RetItemInformationSub.Name = "Accel_1_Time_Stamp"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 7
                    ' Index 7 at &H5CE.
                    RetItemInformationSub.Name = "^"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 8
                    ' Index 8 at &H5D0.
                    RetItemInformationSub.Name = "^"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 9
                    ' Slot 2's time is at &H5D2.
                    RetItemInformationSub.Name = "Accel_Time_2"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 10
                    ' Slot 2's stamp is at &H5D4.
                    RetItemInformationSub.Name = "Accel_2_Time_Stamp"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 11
                    ' Index 11 at &H5D6.
                    RetItemInformationSub.Name = "^"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 12
                    ' Index 12 at &H5D8, the last word of the acceleration slots.
                    RetItemInformationSub.Name = "^"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                ' Brake_Time_Pointer at Index 13 uses the same layout as the acceleration pointer:
                ' range 0..2, with slot n's time at 14 + 4n and its stamp at 15 + 4n. Slot 2's
                ' time is at 22 and its stamp at 23.
                Case 13
                    ' Index 13 at &H5DA.
                    RetItemInformationSub.Name = "Brake_Time_Pointer"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 2
                    RetItemInformationSub.Minimum = 0&
                Case 14
                    ' Slot 0's brake time is at &H5DC.
                    RetItemInformationSub.Name = "Brake_Time_0"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 15
                    ' Slot 0's brake stamp is at &H5DE.
                    RetItemInformationSub.Name = "Brake_0_Time_Stamp"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 16
                    ' Index 16 at &H5E0.
                    RetItemInformationSub.Name = "^"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 17
                    ' Index 17 at &H5E2.
                    RetItemInformationSub.Name = "^"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 18
                    ' Slot 1's brake time is at &H5E4.
                    RetItemInformationSub.Name = "Brake_Time_1"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 19
                    ' Slot 1's brake stamp is at &H5E6.
                    RetItemInformationSub.Name = "Brake_1_Time_Stamp"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 20
                    ' Index 20 at &H5E8.
                    RetItemInformationSub.Name = "^"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 21
                    ' Index 21 at &H5EA.
                    RetItemInformationSub.Name = "^"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 22
                    ' Slot 2's brake time is at &H5EC.
                    RetItemInformationSub.Name = "Brake_Time_2"
                    RetItemInformationSub.Unit = "(s)"
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 23
                    ' Slot 2's brake stamp is at &H5EE.
                    RetItemInformationSub.Name = "Brake_2_Time_Stamp"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 24
                    ' Index 24 at &H5F0.
                    RetItemInformationSub.Name = "^"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 25
                    ' Index 25 at &H5F2.
                    RetItemInformationSub.Name = "^"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 26
                    ' Index 26 at &H5F4, the only reserved word in this block.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Fail_Num is limited to 0..100 and Event_Pointer to 0..99. These limits match the
                ' 100 RecordEx blocks numbered 00..99 at &H600..&H1EFF.
                Case 27
                    ' Index 27 at &H5F6.
                    RetItemInformationSub.Name = "Fail_Num"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 100
                    RetItemInformationSub.Minimum = 0&
                Case 28
                    ' Index 28 at &H5F8.
                    RetItemInformationSub.Name = "Event_Pointer"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 99
                    RetItemInformationSub.Minimum = 0&
                ' Last_Time_Stamp at Index 29 is followed by "^" words at Indices 30 and 31, the
                ' same pattern the slot stamps use.
                Case 29
                    ' Index 29 at &H5FA.
                    RetItemInformationSub.Name = "Last_Time_Stamp"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case 30
                    ' Index 30 at &H5FC.
                    RetItemInformationSub.Name = "^"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
                Case Else
                    ' Case Else is Index 31 at &H5FE, the last word before the record blocks at
                    ' &H600.
                    RetItemInformationSub.Name = "^"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.US16
                    RetItemInformationSub.Maximum = 65535
                    RetItemInformationSub.Minimum = 0&
            End Select

            ' Example: Index 27 (Fail_Num) gives EepromTopAddress + &H5F6, and Event_Pointer
            ' follows at &H5F8.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 13 gives M3Address = M3TopAddress + EepromTopAddress + &H5DA.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 13 gives RamAddress = RamTopAddress + EepromTopAddress + &H5DA.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' EepromAddress for this block runs from EepromTopAddress + &H5C0 to EepromTopAddress
            ' + &H5FE.
            Return ItemInformation

        End Function
        ''' <summary>
        ''' Table shared by the four blocks &amp;H1F00..&amp;H1FFF. Every index gives the same
        ''' "*Reserved" record, with no conversion and the signed range. BlockTopAddress is the
        ''' rounded block start from the caller, so words in different blocks differ only in their
        ''' returned addresses.
        ''' </summary>
        Private Shared Function GetItemInformation_Reserved(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The local is default on entry and set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Every Case fills in identical values. The block start passed in is one of &H1F00,
            ' &H1F40, &H1F80 or &H1FC0.
            Select Case Index
                Case 0
                    ' Index 0 of block &H1F40 gives EepromAddress = EepromTopAddress + &H1F40.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 1
                    ' Index 1 of block &H1F00 is at &H1F02.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 2
                    ' Index 2 of block &H1F00 is at &H1F04.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 3
                    ' Index 3 of block &H1F00 is at &H1F06.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 4
                    ' Index 4 of block &H1F00 is at &H1F08.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 5
                    ' Index 5 of block &H1F00 is at &H1F0A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 6
                    ' Index 6 of block &H1F00 is at &H1F0C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 7
                    ' Index 7 of block &H1F00 is at &H1F0E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 8
                    ' Index 8 of block &H1F00 is at &H1F10.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 9
                    ' Index 9 of block &H1F00 is at &H1F12.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 10
                    ' Index 10 of block &H1F00 is at &H1F14.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 11
                    ' Index 11 of block &H1F00 is at &H1F16.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 12
                    ' Index 12 of block &H1F00 is at &H1F18.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 13
                    ' Index 13 of block &H1F00 is at &H1F1A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 14
                    ' Index 14 of block &H1F00 is at &H1F1C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 15
                    ' Index 15 of block &H1F00 is at &H1F1E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 16
                    ' Index 16 of block &H1F80 is at &H1FA0.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 17
                    ' Index 17 of block &H1F00 is at &H1F22.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 18
                    ' Index 18 of block &H1F00 is at &H1F24.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 19
                    ' Index 19 of block &H1F00 is at &H1F26.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 20
                    ' Index 20 of block &H1F00 is at &H1F28.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 21
                    ' Index 21 of block &H1F00 is at &H1F2A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 22
                    ' Index 22 of block &H1F00 is at &H1F2C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 23
                    ' Index 23 of block &H1F00 is at &H1F2E.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 24
                    ' Index 24 of block &H1F00 is at &H1F30.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 25
                    ' Index 25 of block &H1F00 is at &H1F32.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 26
                    ' Index 26 of block &H1F00 is at &H1F34.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 27
                    ' Index 27 of block &H1F00 is at &H1F36.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 28
                    ' Index 28 of block &H1F00 is at &H1F38.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 29
                    ' Index 29 of block &H1F00 is at &H1F3A.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 30
                    ' Index 30 of block &H1F00 is at &H1F3C.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case Else
                    ' Case Else is Index 31, for example &H1F3E in block &H1F00 or &H1FFE in block
                    ' &H1FC0.
                    RetItemInformationSub.Name = "*Reserved"
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
            End Select

            ' Example: Index 31 of block &H1FC0 gives EepromTopAddress + &H1FFE, the highest word
            ' any table here covers.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 3 of block &H1FC0 gives M3Address = M3TopAddress + EepromTopAddress +
            ' &H1FC6.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 3 of block &H1FC0 gives RamAddress = RamTopAddress + EepromTopAddress
            ' + &H1FC6.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' Results here differ only in their addresses, which span EepromTopAddress + &H1F00 to
            ' EepromTopAddress + &H1FFE.
            Return ItemInformation

        End Function
        ''' <summary>
        ''' Table shared by the 100 record blocks at &amp;H600..&amp;H1EFF. BlockTopAddress is the
        ''' rounded block start from the caller, never a literal, and it is used both for the record
        ''' number in the name and for the returned addresses.
        ''' </summary>
        Private Shared Function GetItemInformation_RecordEx(ByVal BlockTopAddress As UInt32, ByVal Index As Integer) As ItemInformation

            ' The local is default on entry and set by one Case.
            Dim RetItemInformationSub As ItemInformationSub
            Dim ItemInformation As New ItemInformation

            ' Only Case 0 uses BlockTopAddress for the name. Every other Case fills in identical
            ' values.
            Select Case Index
                Case 0
                    ' The record number is the block number counted from &H600: BlockTopAddress \
                    ' &H40 - 24. Block &H600 gives 24 - 24 = 0, "RecordEx [00]". Block &H640 gives
                    ' "RecordEx [01]". The last block, &H1EC0, gives 123 - 24 = 99, "RecordEx
                    ' [99]". CLng moves the UInt32 into a signed Long before the subtraction, and
                    ' "\" is integer division, so no fraction appears. Numbers up to 99 keep the
                    ' two-digit width from PadLeft.
                    RetItemInformationSub.Name = String.Format("RecordEx [{0}]", ((CLng(BlockTopAddress) \ &H40) - 24).ToString.PadLeft(2, "0"c))
                    ' Unit is empty for every word of a record, the labelled first word included.
                    RetItemInformationSub.Unit = String.Empty
                    ' No conversion is set on the first word of a record either.
                    RetItemInformationSub.ConversionType = ConversionType.None
                    ' The first word keeps the signed range, the same as the unnamed words after
                    ' it.
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                ' Indices 1..31 get an empty Name, so a record is labelled only on its first word.
                ' Looking a word up by name cannot find these; the EepromAddress is the only key
                ' that tells them apart.
                Case 1
                    ' Index 1 of block &H600 is at &H602.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 2
                    ' Index 2 of block &H600 is at &H604.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 3
                    ' Index 3 of block &H600 is at &H606.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 4
                    ' Index 4 of block &H600 is at &H608.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 5
                    ' Index 5 of block &H600 is at &H60A.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 6
                    ' Index 6 of block &H600 is at &H60C.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 7
                    ' Index 7 of block &H600 is at &H60E.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 8
                    ' Index 8 of block &H600 is at &H610.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 9
                    ' Index 9 of block &H600 is at &H612.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 10
                    ' Index 10 of block &H600 is at &H614.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 11
                    ' Index 11 of block &H600 is at &H616.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 12
                    ' Index 12 of block &H600 is at &H618.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 13
                    ' Index 13 of block &H600 is at &H61A.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 14
                    ' Index 14 of block &H600 is at &H61C.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 15
                    ' Index 15 of block &H600 is at &H61E.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 16
                    ' Index 16 of block &H600 is at &H620.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 17
                    ' Index 17 of block &H600 is at &H622.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 18
                    ' Index 18 of block &H780 is at &H7A4.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 19
                    ' Index 19 of block &H600 is at &H626.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 20
                    ' Index 20 of block &H600 is at &H628.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 21
                    ' Index 21 of block &H600 is at &H62A.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 22
                    ' Index 22 of block &H600 is at &H62C.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 23
                    ' Index 23 of block &H600 is at &H62E.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 24
                    ' Index 24 of block &H600 is at &H630.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 25
                    ' Index 25 of block &H600 is at &H632.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 26
                    ' Index 26 of block &H600 is at &H634.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 27
                    ' Index 27 of block &H600 is at &H636.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 28
                    ' Index 28 of block &H600 is at &H638.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 29
                    ' Index 29 of block &H600 is at &H63A.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case 30
                    ' Index 30 of block &H600 is at &H63C.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
                Case Else
                    ' Case Else is Index 31, for example &H63E in block &H600, just before the
                    ' first word of record 01 at &H640.
                    RetItemInformationSub.Name = String.Empty
                    RetItemInformationSub.Unit = String.Empty
                    RetItemInformationSub.ConversionType = ConversionType.None
                    RetItemInformationSub.Maximum = 32767
                    RetItemInformationSub.Minimum = -32768
            End Select

            ' Same address rule as the other blocks, with the block start taken from the caller.
            ' Example: Index 31 of the last record block &H1EC0 gives EepromTopAddress + &H1EFE.
            ItemInformation.EepromAddress = Eeprom.Address.EepromTopAddress + BlockTopAddress + Convert.ToInt32(Index * 2)
            ' Example: Index 0 of block &H1280 gives M3Address = M3TopAddress + EepromTopAddress +
            ' &H1280.
            ItemInformation.M3Address = Eeprom.Address.M3TopAddress + ItemInformation.EepromAddress
            ' Example: Index 0 of block &H1280 gives RamAddress = RamTopAddress + EepromTopAddress
            ' + &H1280.
            ItemInformation.RamAddress = Eeprom.Address.RamTopAddress + ItemInformation.EepromAddress

            ' For Indices 1..31 this copies an empty string, so only the first word of each record
            ' carries a name.
            ItemInformation.Name = RetItemInformationSub.Name
            ItemInformation.Unit = RetItemInformationSub.Unit
            ItemInformation.ConversionType = RetItemInformationSub.ConversionType
            ItemInformation.Maximum = RetItemInformationSub.Maximum
            ItemInformation.Minimum = RetItemInformationSub.Minimum
            ' Results from this table span EepromTopAddress + &H600 to EepromTopAddress + &H1EFE,
            ' one record per 64 bytes.
            Return ItemInformation

        End Function

    End Class

End Namespace
