Option Strict On
Option Explicit On

Imports Selronex.Obvato
Namespace Global.Selronex.Selronex.Identity.Visual
  ''' <summary>
  ''' Values are fixed at compile time, and CByte rounds each product: 255 * 0.2 = 51, 0.4 = 102,
  ''' 0.6 = 153, 0.8 = 204. The Byte base keeps every member in the 0 to 255 alpha range.
  ''' </summary>
  Public Enum AlphaNeutrals As Byte
    ''' <summary>
    ''' Alpha value @ 020% (051)
    ''' </summary>
    P020 = CByte(255 * 0.2)
    ''' <summary>
    ''' Alpha value @ 040% (102)
    ''' </summary>
    P040 = CByte(255 * 0.4)
    ''' <summary>
    ''' Alpha value @ 060% (153)
    ''' </summary>
    P060 = CByte(255 * 0.6)
    ''' <summary>
    ''' Alpha value @ 080% (204)
    ''' </summary>
    P080 = CByte(255 * 0.8)
    ''' <summary>
    ''' Alpha value @ 100% (255)
    ''' </summary>
    P100 = CByte(255 * 1)
  End Enum

  ''' <summary>
  ''' Holds only 80 and 100 percent, the two values CustomColor.Text keeps.
  ''' </summary>
  Public Enum AlphaText As Byte
    ''' <summary>
    ''' Alpha value @ 080% (204)
    ''' </summary>
    P080 = CByte(255 * 0.8)
    ''' <summary>
    ''' Alpha value @ 100% (255)
    ''' </summary>
    P100 = CByte(255 * 1)
  End Enum

  Public Enum AlphaBrights As Byte
    ''' <summary>
    ''' Alpha value @ 020% (051)
    ''' </summary>
    P020 = CByte(255 * 0.2)
    ''' <summary>
    ''' Alpha value @ 040% (102)
    ''' </summary>
    P040 = CByte(255 * 0.4)
    ''' <summary>
    ''' Alpha value @ 060% (153)
    ''' </summary>
    P060 = CByte(255 * 0.6)
    ''' <summary>
    ''' Alpha value @ 080% (204)
    ''' </summary>
    P080 = CByte(255 * 0.8)
    ''' <summary>
    ''' Alpha value @ 100% (255)
    ''' </summary>
    P100 = CByte(255 * 1)
  End Enum

  ''' <summary>
  ''' Only this enum has P000 (0, fully transparent), which Pattern.Silver uses as its end colour.
  ''' </summary>
  Public Enum AlphaMetallics As Byte
    ''' <summary>
    ''' Alpha value @ 000% (000)
    ''' </summary>
    P000 = CByte(255 * 0)
    ''' <summary>
    ''' Alpha value @ 020% (051)
    ''' </summary>
    P020 = CByte(255 * 0.2)
    ''' <summary>
    ''' Alpha value @ 040% (102)
    ''' </summary>
    P040 = CByte(255 * 0.4)
    ''' <summary>
    ''' Alpha value @ 060% (153)
    ''' </summary>
    P060 = CByte(255 * 0.6)
    ''' <summary>
    ''' Alpha value @ 080% (204)
    ''' </summary>
    P080 = CByte(255 * 0.8)
    ''' <summary>
    ''' Alpha value @ 100% (255)
    ''' </summary>
    P100 = CByte(255 * 1)
  End Enum
End Namespace

Namespace Global.Selronex.Tellerix.Identity.Visual
  ''' <summary>
  ''' These enums repeat the members and values of the Selronex.Selronex set but are distinct types. A
  ''' value from one set needs a conversion to be used with the other, and any change must be made
  ''' in both sets.
  ''' </summary>
  Public Enum AlphaNeutrals As Byte
    ''' <summary>
    ''' Alpha value @ 020% (051)
    ''' </summary>
    P020 = CByte(255 * 0.2)
    ''' <summary>
    ''' Alpha value @ 040% (102)
    ''' </summary>
    P040 = CByte(255 * 0.4)
    ''' <summary>
    ''' Alpha value @ 060% (153)
    ''' </summary>
    P060 = CByte(255 * 0.6)
    ''' <summary>
    ''' Alpha value @ 080% (204)
    ''' </summary>
    P080 = CByte(255 * 0.8)
    ''' <summary>
    ''' Alpha value @ 100% (255)
    ''' </summary>
    P100 = CByte(255 * 1)
  End Enum

  Public Enum AlphaText As Byte
    ''' <summary>
    ''' Alpha value @ 080% (204)
    ''' </summary>
    P080 = CByte(255 * 0.8)
    ''' <summary>
    ''' Alpha value @ 100% (255)
    ''' </summary>
    P100 = CByte(255 * 1)
  End Enum

  Public Enum AlphaBrights As Byte
    ''' <summary>
    ''' Alpha value @ 020% (051)
    ''' </summary>
    P020 = CByte(255 * 0.2)
    ''' <summary>
    ''' Alpha value @ 040% (102)
    ''' </summary>
    P040 = CByte(255 * 0.4)
    ''' <summary>
    ''' Alpha value @ 060% (153)
    ''' </summary>
    P060 = CByte(255 * 0.6)
    ''' <summary>
    ''' Alpha value @ 080% (204)
    ''' </summary>
    P080 = CByte(255 * 0.8)
    ''' <summary>
    ''' Alpha value @ 100% (255)
    ''' </summary>
    P100 = CByte(255 * 1)
  End Enum

  Public Enum AlphaMetallics As Byte
    ''' <summary>
    ''' Alpha value @ 000% (000)
    ''' </summary>
    P000 = CByte(255 * 0)
    ''' <summary>
    ''' Alpha value @ 020% (051)
    ''' </summary>
    P020 = CByte(255 * 0.2)
    ''' <summary>
    ''' Alpha value @ 040% (102)
    ''' </summary>
    P040 = CByte(255 * 0.4)
    ''' <summary>
    ''' Alpha value @ 060% (153)
    ''' </summary>
    P060 = CByte(255 * 0.6)
    ''' <summary>
    ''' Alpha value @ 080% (204)
    ''' </summary>
    P080 = CByte(255 * 0.8)
    ''' <summary>
    ''' Alpha value @ 100% (255)
    ''' </summary>
    P100 = CByte(255 * 1)
  End Enum
End Namespace
