Option Strict On
Option Explicit On

Imports Selronex.Obvato
Namespace Global.Selronex.Selronex.Identity
  Public Class Legal
    Public Shared ReadOnly Property Copyright(ByVal Year As String) As String
      Get
        ' The year is inserted unchanged, with no range or format check: Year "7" appears as 7,
        ' not padded, and a Nothing year leaves an empty field.
        Return String.Format("© Selronex Limited {0}. All Rights Reserved.", Year)
      End Get
    End Property

    Public Shared ReadOnly Property Copyright(ByVal Year As Short) As String
      Get
        Return Copyright(Year.ToString())
      End Get
    End Property

    Public Shared ReadOnly Property Copyright(ByVal Year As UInt16) As String
      Get
        Return Copyright(Year.ToString())
      End Get
    End Property

    Public Shared ReadOnly Property Copyright(ByVal Year As Integer) As String
      Get
        Return Copyright(Year.ToString())
      End Get
    End Property

    Public Shared ReadOnly Property Copyright(ByVal Year As UInt32) As String
      Get
        Return Copyright(Year.ToString())
      End Get
    End Property

    Public Shared ReadOnly Property Copyright(ByVal Year As Long) As String
      Get
        Return Copyright(Year.ToString())
      End Get
    End Property

    Public Shared ReadOnly Property Copyright(ByVal Year As UInt64) As String
      Get
        Return Copyright(Year.ToString())
      End Get
    End Property


    Public Shared ReadOnly Property CopyrightStatement(ByVal Year As String) As String
      Get
        Dim statement As New System.Text.StringBuilder
        statement.AppendLine(Copyright(Year))
        statement.Append(Trademark)
        Return statement.ToString()
      End Get
    End Property

    Public Shared ReadOnly Property CopyrightStatement(ByVal Year As Short) As String
      Get
        Return CopyrightStatement(Year.ToString())
      End Get
    End Property

    Public Shared ReadOnly Property CopyrightStatement(ByVal Year As UInt16) As String
      Get
        Return CopyrightStatement(Year.ToString())
      End Get
    End Property

    Public Shared ReadOnly Property CopyrightStatement(ByVal Year As Integer) As String
      Get
        Return CopyrightStatement(Year.ToString())
      End Get
    End Property

    Public Shared ReadOnly Property CopyrightStatement(ByVal Year As UInt32) As String
      Get
        Return CopyrightStatement(Year.ToString())
      End Get
    End Property

    Public Shared ReadOnly Property CopyrightStatement(ByVal Year As Long) As String
      Get
        Return CopyrightStatement(Year.ToString())
      End Get
    End Property

    Public Shared ReadOnly Property CopyrightStatement(ByVal Year As UInt64) As String
      Get
        Return CopyrightStatement(Year.ToString())
      End Get
    End Property


    Public Shared ReadOnly Property Trademark() As String
      Get
        Dim statement As New System.Text.StringBuilder
        statement.AppendLine("Selronex and the Selronex logo are trademarks of Selronex Limited.")
        statement.Append("For more information visit: vendor.example/Legal_Notice/")
        Return statement.ToString()
      End Get
    End Property

    ''' <summary>
    ''' Only the first sentence ends with a line break. The trailing space inside the second Append
    ''' keeps the last two sentences apart on the same line.
    ''' </summary>
    Public Shared ReadOnly Property Warning() As String
      Get
        Dim statement As New System.Text.StringBuilder
        statement.AppendLine("WARNING: This computer program is protected by copyright law and international treaties.")
        statement.Append("Unauthorized reproduction or distribution of this program, or any portion of it, ")
        statement.Append("may result in severe civil or criminal penalties, and will be prosecuted to the maximum extent possible under law.")
        Return statement.ToString()
      End Get
    End Property
  End Class


  Public Class Web
    ''' <summary>
    ''' Address returns the bare host name, while UniformResourceLocator adds the scheme and a
    ''' trailing slash; both are constants.
    ''' </summary>
    Public Shared ReadOnly Property Address() As String
      Get
        Return "vendor.example"
      End Get
    End Property

    ''' <summary>
    ''' Return the uniform resource locator
    ''' </summary>
    Public Shared ReadOnly Property UniformResourceLocator() As String
      Get
        Return "http://www.vendor.example/"
      End Get
    End Property
  End Class
End Namespace
