Imports System.Text

Namespace Common
Public Class Application

    Public Shared ReadOnly Property Version(ByVal WithRevision As Boolean, _
                                            Optional ByVal Prefix As String = Nothing) As String

        Get

            Dim strMsg As New StringBuilder

            If String.IsNullOrEmpty(Prefix) = False Then
                strMsg.Append(String.Format("{0} ", Prefix))
            End If

            strMsg.Append(String.Format("{0}.{1}", My.Application.Info.Version.Major, _
                                                   My.Application.Info.Version.Minor))

            If WithRevision Then strMsg.Append(String.Format(".{0}", My.Application.Info.Version.Revision))

            Version = strMsg.ToString
        End Get

    End Property

End Class
End Namespace
