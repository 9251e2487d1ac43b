' Declares an empty class General.File, so sibling code writes IO.File for file system calls.
Option Explicit On

Namespace General
Public Class File

End Class
End Namespace
