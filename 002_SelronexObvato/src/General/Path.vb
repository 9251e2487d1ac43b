Option Explicit On

Imports System.Windows.Forms
Imports System.IO

Namespace General
Public Class Path

    Private Const _DIR_CONFIG As String = "Config"

    Public Shared ReadOnly Property Application() As String
        Get
            ' This is the folder holding the executable, not the working directory.
            Return System.Windows.Forms.Application.StartupPath
        End Get
    End Property

    Public Shared ReadOnly Property ApplicationData() As String
        Get
            ' WinForms builds this as CommonApplicationData\CompanyName\ProductName\ProductVersion
            ' and creates it when it is read.
            Return System.Windows.Forms.Application.CommonAppDataPath
        End Get
    End Property

    Public Shared ReadOnly Property MyDocument() As String
        Get
            Return System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
        End Get
    End Property

    Public Shared ReadOnly Property MyDocumentCompanyApplication() As String
        Get
            ' The result is Documents\CompanyName\ProductName; this folder is not created here.
            Return System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), _
                                            System.IO.Path.Combine(System.Windows.Forms.Application.CompanyName, _
                                                               System.Windows.Forms.Application.ProductName))
        End Get
    End Property

    Public Shared ReadOnly Property PathAppDataFolderWithoutVersion() As String
        Get
            ' Taking the parent drops the version segment, so settings here survive a version
            ' change.
            Return Directory.GetParent(System.Windows.Forms.Application.CommonAppDataPath).ToString
        End Get
    End Property

    Public Shared ReadOnly Property PathConfigFolder() As String
        Get
            Return System.IO.Path.Combine(PathAppDataFolderWithoutVersion, _DIR_CONFIG)
        End Get
    End Property

    Public Shared ReadOnly Property AppDataFolder() As String
        Get
            Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        End Get
    End Property

    Public Shared ReadOnly Property AppDataCompanyProductObvatoFolder() As String
        Get
            Dim CompanyName As String = System.Windows.Forms.Application.CompanyName
            Dim ProductName As String = System.Windows.Forms.Application.ProductName
            ' The result is roaming AppData\CompanyName\OBVATO\ProductName, with OBVATO between company
            ' and product.
            Dim st As String = String.Format("{0}\{1}\OBVATO\{2}", AppDataFolder, CompanyName, ProductName)

            ' The folder is created on first read, and any creation failure is thrown to the
            ' caller.
            If Directory.Exists(st) = False Then
                Try
                    Directory.CreateDirectory(st)

                Catch ex As Exception
                    Throw ex

                End Try
            End If

            Return st
        End Get
    End Property

    Public Shared ReadOnly Property UserFolder() As String
        Get
            ' This is one level above the Documents folder.
            Return Directory.GetParent(Environment.GetFolderPath(Environment.SpecialFolder.Personal)).ToString
        End Get
    End Property

    Public Shared ReadOnly Property LocalUserAppDataFolder() As String
        Get
            Return System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
        End Get
    End Property

    Public Shared ReadOnly Property LocalUserAppDataCompanyObvatoProductFolder(Optional Message As String = Nothing) As String
        Get
            Dim CompanyName As String = System.Windows.Forms.Application.CompanyName
            Dim ProductName As String = System.Windows.Forms.Application.ProductName
            ' This is the same shape as AppDataCompanyProductObvatoFolder, but under local rather
            ' than roaming AppData.
            Dim st As String = String.Format("{0}\{1}\OBVATO\{2}", LocalUserAppDataFolder, CompanyName, ProductName)

            If CheckFolderExists(st, True, Message) = False Then
                Try
                    Directory.CreateDirectory(st)

                Catch ex As Exception
                    Throw ex

                End Try
            End If

            Return st
        End Get
    End Property

    ''' <summary>
    ''' Check if the folder path exists.
    ''' </summary>
    ''' <param name="Path">The path you want to check.</param>
    ''' <param name="Created">If created is true and the folder doesn't exist, this program creates the folder to the path.</param>
    ''' <param name="Message">Result message is shown here. You can pass a variable as argument.</param>
    ''' <returns>
    ''' If existing is detected, this program returns "True". 
    ''' Otherwise, the result of folder creation is shown here.
    ''' If the folder couldn't be created to the path, also returns "False".
    ''' </returns>
    ''' <remarks>
    ''' Please use this function if you want to write text or something to a file.
    ''' </remarks>
    Public Shared Function CheckFolderExists(ByVal Path As String, ByVal Created As Boolean, Optional ByRef Message As String = Nothing) As Boolean

        If Directory.Exists(Path) Then
            Return True

        ElseIf Created = False Then
            ' With Created False, a missing folder returns False and nothing is made.
            Return False

        End If

        Try
            Directory.CreateDirectory(Path)

        Catch ex As Exception
            Message = ex.ToString
            Return False

        End Try

        Return True

    End Function

End Class
End Namespace
