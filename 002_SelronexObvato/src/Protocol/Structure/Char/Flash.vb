Imports Selronex.Obvato.Protocol.ApplicationLayer
Imports Selronex.Obvato.Item


Namespace Protocol.Structure.Char

''' <summary>
''' Format de la trame de la commande Flash　※with N-command（※N-commandは不要なので、全部connect環境なときON）
''' </summary>
''' <remarks></remarks>
Public Class Flash
    Inherits Base

#Region "10.4.3 Command 01075A - Checksumm all memory locations"

#Region "ReadAnswer"

    ''' <summary>
    ''' Write Count 
    ''' </summary>
    ''' <remarks></remarks>
    Public WriteCount As Int32Item

    ''' <summary>
    ''' CRC top
    ''' </summary>
    ''' <remarks></remarks>
    Public CrcTop As Int32Item

    ''' <summary>
    ''' CRC end
    ''' </summary>
    ''' <remarks></remarks>
    Public CrcEnd As Int32Item

#End Region

#End Region


    ''' <summary>
    ''' Structure
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()

        '' WriteCount
        WriteCount = New Int32Item
        '' CrcTop
        CrcTop = New Int32Item
        '' CrcEnd
        CrcEnd = New Int32Item
        'Commande
        InitializeCommand("z")

    End Sub

    ''' <summary>
    ''' Extraction RéponseOBVATO
    ''' </summary>
    ''' <param name="Flash">Structure Flash</param>
    ''' <param name="Answer">réponse</param>
    ''' <remarks></remarks>
    Public Overloads Sub [Set](ByVal Flash As Flash, ByVal Answer As String)

        ' All results go into the Flash argument, which is this instance only when it is passed
        ' itself.
        Flash.ReadString = Answer

        With Flash
            ' Mid is 1-based, so the fields start at characters 1, 5 and 9. Mid returns four
            ' characters from that point, so each Set receives only its own field.
            Dim iIndex As Integer = 1       '' indexation Variable

            ''  Write Count1
            .WriteCount.Set(Mid(Answer, iIndex, 4), True)
            iIndex = iIndex + 4

            ''  CrcTop
            .CrcTop.Set(Mid(Answer, iIndex, 4), True)
            iIndex = iIndex + 4

            ''  CrcEnd
            .CrcEnd.Set(Mid(Answer, iIndex, 4), True)
            iIndex = iIndex + 4
        End With

    End Sub


End Class
End Namespace
