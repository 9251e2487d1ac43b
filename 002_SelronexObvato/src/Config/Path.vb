' Resolves per-user folder paths from the platform's special folders and builds
' application-specific subfolders beneath them. Both Company\OBVATO\Product properties recompute
' the path on every read and create it when it is absent, so callers can write into the result
' straight away.
Namespace Config
Public Class Path
    Public Shared ReadOnly Property AppDataFolder() As String
        Get
            Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        End Get
    End Property
    Public Shared ReadOnly Property AppDataCompanyProductObvatoFolder() As String
        Get
            ' Gives AppData\<CompanyName>\OBVATO\<ProductName>, with both names taken from the
            ' application. Reading the property creates the folder and any missing parents.
            Dim Dir As String = String.Format("{0}\{1}\OBVATO\{2}", AppDataFolder, Application.CompanyName, Application.ProductName)
            ' CreateDirectory builds every missing level, so this still succeeds on a fresh
            ' profile where none of the three subfolders exist yet. Any failure is rethrown to the
            ' caller, and no path is returned.
            If IO.Directory.Exists(Dir) = False Then
                Try
                    Call IO.Directory.CreateDirectory(Dir)
                Catch ex As Exception
                    Throw ex
                End Try
            End If
            Return Dir
        End Get
    End Property

    Public Shared ReadOnly Property UserFolder() As String
        Get
            ' Returns the parent of the documents folder, so a documents path such as
            ' C:\Users\name\Documents yields C:\Users\name.
            Return IO.Directory.GetParent(Environment.GetFolderPath(Environment.SpecialFolder.Personal)).ToString
        End Get
    End Property

    ' LocalApplicationData
    Public Shared ReadOnly Property LocalUserAppDataFolder() As String
        Get
            Return Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        End Get
    End Property

    Public Shared ReadOnly Property LocalUserAppDataCompanyObvatoProductFolder() As String
        Get
            ' Same Company\OBVATO\Product layout as the roaming folder, but under the local
            ' application data folder.
            Dim Dir As String = String.Format("{0}\{1}\OBVATO\{2}", LocalUserAppDataFolder, Application.CompanyName, Application.ProductName)
            ' The folder is checked and created on each read, just as for the roaming folder.
            If IO.Directory.Exists(Dir) = False Then
                Try
                    Call IO.Directory.CreateDirectory(Dir)
                Catch ex As Exception
                    Throw ex
                End Try
            End If
            Return Dir
        End Get
    End Property

End Class

End Namespace
