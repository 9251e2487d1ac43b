' Enumerations name Amb vibration channels, axes and Q formats, and Motor phases. Each QFormat
' value equals the number in its member name.
Option Explicit On
Option Strict On

Namespace Item.Amb
  Public Enum Vib As Integer
    H
    B
    Z
  End Enum

  Public Enum Axis As Integer
    Xh
    Yh
    Xb
    Yb
    Z
  End Enum

  Public Enum QFormat As Integer
    Q14 = &HE
    Q15 = &HF
  End Enum
End Namespace

Namespace Item.Motor
  Public Enum Phase As Integer
    U
    V
    W
  End Enum
End Namespace
