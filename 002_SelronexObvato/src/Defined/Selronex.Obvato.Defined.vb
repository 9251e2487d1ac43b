Namespace Defined

  ''' <summary>
  ''' Each string is a file-dialog filter made of description|pattern pairs. Every filter ends with
  ''' an all-files pair so the dialog can still show files with other extensions.
  ''' </summary>
  Public Class Filter
    ''' <summary>
    ''' Three pairs here, so with a file dialog's one-based FilterIndex, 1 shows *.csv, 2 shows
    ''' *.tsv and 3 shows every file.
    ''' </summary>
    Public Shared ReadOnly Property SvcTsvAll() As String
      Get
        ' Segments alternate description and pattern. A stray pipe inside a description, or an odd
        ' number of segments, shifts every later pair, and a FileDialog rejects such a string with
        ' an exception when it is assigned to Filter.
        Return "csv files (*.csv)|*.csv|tsv files (*.tsv)|*.tsv|all files (*.*)|*.*"
      End Get
    End Property
    ''' <summary>
    ''' Two pairs: FilterIndex 1 shows *.config and 2 shows every file.
    ''' </summary>
    Public Shared ReadOnly Property ConfigAll() As String
      Get
        Return "config files (*.config)|*.config|all files (*.*)|*.*"
      End Get
    End Property
    Public Shared ReadOnly Property BinAll() As String
      Get
        ' Unlike the other descriptions, this one starts with a capital letter, so the dialog
        ' shows "Binary files" as written.
        Return "Binary files (*.bin)|*.bin|all files (*.*)|*.*"
      End Get
    End Property
    Public Shared ReadOnly Property TextAll() As String
      Get
        Return "text files (*.txt)|*.txt|all files (*.*)|*.*"
      End Get
    End Property
    ''' <summary>
    ''' Same two-pair layout as the other single-type filters: index 1 is the named type and index 2
    ''' is all files.
    ''' </summary>
    Public Shared ReadOnly Property MltAll() As String
      Get
        Return "mlt files (*.mlt)|*.mlt|all files (*.*)|*.*"
      End Get
    End Property
    Public Shared ReadOnly Property SvcAll() As String
      Get
        ' The last pair is the same all-files pattern used by every filter in this class.
        Return "svc files (*.svc)|*.svc|all files (*.*)|*.*"
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Turns bit positions of controller handle, command and status words into display text. Every
  ''' name starts with its two-digit bit index, so sorted lists keep bit order. A leading "*" marks
  ''' a reserved bit or an index outside the table.
  ''' </summary>
  Public Class AmbItem
    ''' <summary>
    ''' Only bits 0 to 7 are named here. Any other index, negative ones included, gives
    ''' "*Undefined".
    ''' </summary>
    Public Shared Function HandleBitName(BitIndex As Integer) As String
      ' The empty start value never survives, because Case Else catches every integer the named
      ' cases miss. The function therefore never returns an empty string.
      Dim Name As String = String.Empty
      ' Example: bit 5 gives "05  Incorrect Checksum", while bit 8 or bit -1 falls through to Case
      ' Else. Two spaces always separate the index from the text.
      Select Case BitIndex
        Case 7 : Name = "07  Write Protected"
        Case 6 : Name = "06  Illegal Handle"
        Case 5 : Name = "05  Incorrect Checksum"
        Case 4 : Name = "04  Handle Mismatch"
        Case 3 : Name = "03  Transmission Error"
        Case 2 : Name = "02  Timeout Error"
        Case 1 : Name = "01  Access Violation"
        Case 0 : Name = "00  Other"

        ' This text carries no bit index. In an ordinal sort the leading "*" (character 42) comes
        ' before the digits (48 to 57), so undefined rows group ahead of the numbered ones.
        Case Else : Name = "*Undefined"
      End Select

      Return Name
    End Function

    ''' <summary>
    ''' Only command words 0 and 1 have tables. Any other word index gives "*Undefined" whatever the
    ''' bit index.
    ''' </summary>
    Public Shared Function CommandBitName(CommandIndex As Integer, BitIndex As Integer) As String
      ' Lookup runs in two steps: the word index picks a table, then that table resolves the bit.
      ' Example: (0, 9) goes to CommandBitName0(9) and gives "09  clr_err_gs".
      Dim Name As String = String.Empty
      Select Case CommandIndex
        Case 0 : Name = CommandBitName0(BitIndex)
        Case 1 : Name = CommandBitName1(BitIndex)

        ' The bit index is never examined here, so (2, 0) and (2, 99) both give "*Undefined".
        Case Else : Name = "*Undefined"
      End Select

      Return Name
    End Function
    ''' <summary>
    ''' Bits with no signal name still return their bare two-digit index, so every bit from 0 to 15
    ''' shows up as a row. Only indexes outside 0 to 15 give "*Undefined".
    ''' </summary>
    Private Shared Function CommandBitName0(BitIndex As Integer) As String
      Dim Name As String = String.Empty

      ' Example: bit 3 gives "03  do_auto_tun" and bit 7 gives just "07". Bits 0 to 2 use the same
      ' names as bits 0 to 2 of status word 0.
      Select Case BitIndex
        Case 15 : Name = "15"
        Case 14 : Name = "14"
        Case 13 : Name = "13"
        Case 12 : Name = "12"
        Case 11 : Name = "11"
        Case 10 : Name = "10"
        Case 9 : Name = "09  clr_err_gs"
        Case 8 : Name = "08  clr_err_auto_tun"
        Case 7 : Name = "07"
        Case 6 : Name = "06"
        Case 5 : Name = "05"
        Case 4 : Name = "04"
        Case 3 : Name = "03  do_auto_tun"
        Case 2 : Name = "02  lev_e"
        Case 1 : Name = "01  lev_r"
        Case 0 : Name = "00  lev_a"

        ' Bit 16 or any negative value ends here, so callers can loop a word over 0 to 15 and
        ' never hit this row.
        Case Else : Name = "*Undefined"
      End Select

      Return Name
    End Function
    ''' <summary>
    ''' This table has no signal names yet. Each bit from 0 to 15 returns only its two-digit index.
    ''' </summary>
    Public Shared Function CommandBitName1(BitIndex As Integer) As String
      ' This table is Public while CommandBitName0 is Private, so callers can reach it directly as
      ' well as through CommandBitName.
      Dim Name As String = String.Empty

      Select Case BitIndex
        Case 15 : Name = "15"
        Case 14 : Name = "14"
        Case 13 : Name = "13"
        Case 12 : Name = "12"
        Case 11 : Name = "11"
        Case 10 : Name = "10"
        Case 9 : Name = "09"
        Case 8 : Name = "08"
        Case 7 : Name = "07"
        Case 6 : Name = "06"
        Case 5 : Name = "05"
        Case 4 : Name = "04"
        Case 3 : Name = "03"
        Case 2 : Name = "02"
        Case 1 : Name = "01"
        Case 0 : Name = "00"

        ' The only text in this table that is not a bare two-digit index.
        Case Else : Name = "*Undefined"
      End Select

      Return Name
    End Function

    ''' <summary>
    ''' Status words 0 to 3 each hold 16 bits. The word index picks the table, and any other word
    ''' index gives "*Undefined".
    ''' </summary>
    Public Shared Function StatusBitName(StatusIndex As Integer, BitIndex As Integer) As String
      ' Example: (1, 12) goes to StatusBitName1(12) and gives "12  auto_tun_r4". The word indexes
      ' match those of StatusBitDescription, so the two functions can be called with the same
      ' pair.
      Dim Name As String = String.Empty
      Select Case StatusIndex
        Case 0 : Name = StatusBitName0(BitIndex)
        Case 1 : Name = StatusBitName1(BitIndex)
        Case 2 : Name = StatusBitName2(BitIndex)
        Case 3 : Name = StatusBitName3(BitIndex)

        Case Else : Name = "*Undefined"
      End Select

      Return Name
    End Function
    ''' <summary>
    ''' Status word 0 names single flags, except that bits 14 to 9 are reserved. The "*" prefix
    ''' sorts those six reserved rows, in index order among themselves, ahead of the digit-led names
    ''' in an ordinal sort.
    ''' </summary>
    Private Shared Function StatusBitName0(BitIndex As Integer) As String
      Dim Name As String = String.Empty
      Select Case BitIndex
        Case 15 : Name = "15  err_gs"
        Case 14 : Name = "*14  Reserved"
        Case 13 : Name = "*13  Reserved"
        Case 12 : Name = "*12  Reserved"
        Case 11 : Name = "*11  Reserved"
        Case 10 : Name = "*10  Reserved"
        Case 9 : Name = "*09  Reserved"
        Case 8 : Name = "08  dat_wr"
        Case 7 : Name = "07  dat_rd"
        Case 6 : Name = "06  ava_scp"
        Case 5 : Name = "05  av1_scp"
        Case 4 : Name = "04  frm_scp"
        Case 3 : Name = "03  auto_tun"
        Case 2 : Name = "02  lev_e"
        Case 1 : Name = "01  lev_r"
        Case 0 : Name = "00  lev_a"

        ' Shared by all four status tables: any bit index outside 0 to 15 lands here.
        Case Else : Name = "*Undefined"
      End Select

      Return Name
    End Function
    ''' <summary>
    ''' This word packs three groups: bits 15 to 8 hold an 8-bit radial tuning result, bits 7 to 4 a
    ''' 4-bit self-test result, and bits 3 to 0 a 4-bit axial tuning result.
    ''' </summary>
    Private Shared Function StatusBitName1(BitIndex As Integer) As String
      Dim Name As String = String.Empty

      ' Each field's own bit number is the word bit minus 8 for the radial part, minus 4 for the
      ' self-test part, and the word bit itself for the axial part. For example, bit 13 is
      ' auto_tun_r5 and bit 6 is self_test_2.
      Select Case BitIndex
        Case 15 : Name = "15  auto_tun_r7"
        Case 14 : Name = "14  auto_tun_r6"
        Case 13 : Name = "13  auto_tun_r5"
        Case 12 : Name = "12  auto_tun_r4"
        Case 11 : Name = "11  auto_tun_r3"
        Case 10 : Name = "10  auto_tun_r2"
        Case 9 : Name = "09  auto_tun_r1"
        Case 8 : Name = "08  auto_tun_r0"
        Case 7 : Name = "07  self_test_3"
        Case 6 : Name = "06  self_test_2"
        Case 5 : Name = "05  self_test_1"
        Case 4 : Name = "04  self_test_0"
        Case 3 : Name = "03  auto_tun_a3"
        Case 2 : Name = "02  auto_tun_a2"
        Case 1 : Name = "01  auto_tun_a1"
        Case 0 : Name = "00  auto_tun_a0"

        Case Else : Name = "*Undefined"
      End Select

      Return Name
    End Function
    ''' <summary>
    ''' Bits 15 to 10 are reserved and bits 9 to 0 are named. The "z" suffixes on bits 9 to 6 pair
    ''' with the "Axial Z Gain Schedule" texts in StatusBitDescription2.
    ''' </summary>
    Private Shared Function StatusBitName2(BitIndex As Integer) As String
      Dim Name As String = String.Empty
      ' Example: bit 5 gives "05  vrs" and bit 12 gives "*12  Reserved".
      Select Case BitIndex
        Case 15 : Name = "*15  Reserved"
        Case 14 : Name = "*14  Reserved"
        Case 13 : Name = "*13  Reserved"
        Case 12 : Name = "*12  Reserved"
        Case 11 : Name = "*11  Reserved"
        Case 10 : Name = "*10  Reserved"
        Case 9 : Name = "09  kgs_2z"
        Case 8 : Name = "08  kgs_1z"
        Case 7 : Name = "07  bqgs_2z"
        Case 6 : Name = "06  bqgs_1z"
        Case 5 : Name = "05  vrs"
        Case 4 : Name = "04  brs"
        Case 3 : Name = "03  xy_2"
        Case 2 : Name = "02  xy_1"
        Case 1 : Name = "01  abs_r"
        Case 0 : Name = "00  abs_a"

        Case Else : Name = "*Undefined"
      End Select

      Return Name
    End Function
    ''' <summary>
    ''' Bits 9 to 5 and bits 4 to 0 follow the same layout five places apart: two gain flags, then
    ''' three biquad flags. For example, bit 7 bqgs_3h matches bit 2 bqgs_3b.
    ''' </summary>
    Private Shared Function StatusBitName3(BitIndex As Integer) As String
      Dim Name As String = String.Empty
      ' Bits 15 to 10 are reserved, as in StatusBitName2.
      Select Case BitIndex
        Case 15 : Name = "*15  Reserved"
        Case 14 : Name = "*14  Reserved"
        Case 13 : Name = "*13  Reserved"
        Case 12 : Name = "*12  Reserved"
        Case 11 : Name = "*11  Reserved"
        Case 10 : Name = "*10  Reserved"
        Case 9 : Name = "09  kgs_2h"
        Case 8 : Name = "08  kgs_1h"
        Case 7 : Name = "07  bqgs_3h"
        Case 6 : Name = "06  bqgs_2h"
        Case 5 : Name = "05  bqgs_1h"
        Case 4 : Name = "04  kgs_2b"
        Case 3 : Name = "03  kgs_1b"
        Case 2 : Name = "02  bqgs_3b"
        Case 1 : Name = "01  bqgs_2b"
        Case 0 : Name = "00  bqgs_1b"

        Case Else : Name = "*Undefined"
      End Select

      Return Name
    End Function

    ''' <summary>
    ''' Takes the same word and bit indexes as StatusBitName, so a name and its description stay
    ''' paired row by row. Reserved bits reuse the "*nn  Reserved" text as their description.
    ''' </summary>
    Public Shared Function StatusBitDescription(StatusIndex As Integer, BitIndex As Integer) As String
      ' Example: (2, 5) gives "Vibration Reduction System  ON". Out-of-range word indexes give the
      ' same "*Undefined" that StatusBitName returns, so a paired name and description row stays
      ' consistent.
      Dim Description As String = String.Empty
      Select Case StatusIndex
        Case 0 : Description = StatusBitDescription0(BitIndex)
        Case 1 : Description = StatusBitDescription1(BitIndex)
        Case 2 : Description = StatusBitDescription2(BitIndex)
        Case 3 : Description = StatusBitDescription3(BitIndex)

        Case Else : Description = "*Undefined"
      End Select

      Return Description
    End Function
    ''' <summary>
    ''' Keep the reserved bits here in step with StatusBitName0. Bits 14 to 9 are reserved in both
    ''' tables.
    ''' </summary>
    Private Shared Function StatusBitDescription0(BitIndex As Integer) As String
      Dim Description As String = String.Empty
      ' Only the reserved rows here begin with a bit index; the named descriptions are plain text,
      ' so the bit index appears only in the name column. Example: bit 1 gives "Radial is
      ' levitating".
      Select Case BitIndex
        Case 15 : Description = "Gain schedule error"
        Case 14 : Description = "*14  Reserved"
        Case 13 : Description = "*13  Reserved"
        Case 12 : Description = "*12  Reserved"
        Case 11 : Description = "*11  Reserved"
        Case 10 : Description = "*10  Reserved"
        Case 9 : Description = "*09  Reserved"
        Case 8 : Description = "Data write transfer in progress"
        Case 7 : Description = "Data read transfer in progress"
        Case 6 : Description = "Averaging for scope was done"
        Case 5 : Description = "1 data for scope is available"
        Case 4 : Description = "Scope transfer in progress"
        Case 3 : Description = "Auto tuning in progress"
        Case 2 : Description = "Amp output is enabled"
        Case 1 : Description = "Radial is levitating"
        Case 0 : Description = "Axial is levitating"

        Case Else : Description = "*Undefined"
      End Select

      Return Description
    End Function
    ''' <summary>
    ''' Descriptions number bits within each field rather than within the word. For example, word
    ''' bit 15 is "Radial Bit 7" and word bit 4 is "Self Test Error Bit 0", matching the name
    ''' suffixes in StatusBitName1.
    ''' </summary>
    Private Shared Function StatusBitDescription1(BitIndex As Integer) As String
      Dim Description As String = String.Empty
      Select Case BitIndex
        Case 15 : Description = "Tuning Error Radial Bit 7"
        Case 14 : Description = "Tuning Error Radial Bit 6"
        Case 13 : Description = "Tuning Error Radial Bit 5"
        Case 12 : Description = "Tuning Error Radial Bit 4"
        Case 11 : Description = "Tuning Error Radial Bit 3"
        Case 10 : Description = "Tuning Error Radial Bit 2"
        Case 9 : Description = "Tuning Error Radial Bit 1"
        Case 8 : Description = "Tuning Error Radial Bit 0"
        Case 7 : Description = "Self Test Error Bit 3"
        Case 6 : Description = "Self Test Error Bit 2"
        Case 5 : Description = "Self Test Error Bit 1"
        Case 4 : Description = "Self Test Error Bit 0"
        Case 3 : Description = "Tuning Error Axial Bit 3"
        Case 2 : Description = "Tuning Error Axial Bit 2"
        Case 1 : Description = "Tuning Error Axial Bit 1"
        Case 0 : Description = "Tuning Error Axial Bit 0"

        Case Else : Description = "*Undefined"
      End Select

      Return Description
    End Function
    Private Shared Function StatusBitDescription2(BitIndex As Integer) As String
      Dim Description As String = String.Empty
      ' Each named description here ends with two spaces and "ON". Example: bit 3 gives "XY2
      ' Coupling  ON".
      Select Case BitIndex
        Case 15 : Description = "*15  Reserved"
        Case 14 : Description = "*14  Reserved"
        Case 13 : Description = "*13  Reserved"
        Case 12 : Description = "*12  Reserved"
        Case 11 : Description = "*11  Reserved"
        Case 10 : Description = "*10  Reserved"
        Case 9 : Description = "Axial Z Gain Schedule - Gain 2  ON"
        Case 8 : Description = "Axial Z Gain Schedule - Gain 1  ON"
        Case 7 : Description = "Axial Z Gain Schedule - Biquad 2  ON"
        Case 6 : Description = "Axial Z Gain Schedule - Biquad 1  ON"
        Case 5 : Description = "Vibration Reduction System  ON"
        Case 4 : Description = "Backward Vibration Reduction System  ON"
        Case 3 : Description = "XY2 Coupling  ON"
        Case 2 : Description = "XY1 Coupling  ON"
        Case 1 : Description = "Radial ABS  ON"
        Case 0 : Description = "Axial ABS  ON"

        Case Else : Description = "*Undefined"
      End Select

      Return Description
    End Function
    Private Shared Function StatusBitDescription3(BitIndex As Integer) As String
      Dim Description As String = String.Empty
      ' Bits 9 to 5 describe the Radial H group and bits 4 to 0 the Radial B group, in the same
      ' gain-then-biquad order as the names in StatusBitName3.
      Select Case BitIndex
        Case 15 : Description = "*15  Reserved"
        Case 14 : Description = "*14  Reserved"
        Case 13 : Description = "*13  Reserved"
        Case 12 : Description = "*12  Reserved"
        Case 11 : Description = "*11  Reserved"
        Case 10 : Description = "*10  Reserved"
        Case 9 : Description = "Radial H Gain Schedule - Gain 2  ON"
        Case 8 : Description = "Radial H Gain Schedule - Gain 1  ON"
        Case 7 : Description = "Radial H Gain Schedule - Biquad 3  ON"
        Case 6 : Description = "Radial H Gain Schedule - Biquad 2  ON"
        Case 5 : Description = "Radial H Gain Schedule - Biquad 1  ON"
        Case 4 : Description = "Radial B Gain Schedule - Gain 2  ON"
        Case 3 : Description = "Radial B Gain Schedule - Gain 1  ON"
        Case 2 : Description = "Radial B Gain Schedule - Biquad 3  ON"
        Case 1 : Description = "Radial B Gain Schedule - Biquad 2  ON"
        Case 0 : Description = "Radial B Gain Schedule - Biquad 1  ON"

        ' Bit indexes outside 0 to 15 end here, as in every other table in this class.
        Case Else : Description = "*Undefined"
      End Select

      Return Description
    End Function

  End Class

End Namespace
