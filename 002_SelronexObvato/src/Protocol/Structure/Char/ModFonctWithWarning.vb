Imports Selronex.Obvato.Protocol.ApplicationLayer
Imports Selronex.Obvato.Defined
Imports Selronex.Obvato.Item

Namespace Protocol.Structure.Char

''' <summary>
''' Format de la trame de la commande Display or modify 4-digit hex data with warning (ModFonctWithWarning) envoyée vers une pompe.
''' </summary>
Public Class ModFonctWithWarning
    Inherits Base

#Region "10.4.2 Command 01035A - Display or modify 4-digit hex data with warning"

#Region "Variables privées - Read Answer"
    ''' <summary>
    ''' Objet traitant le Operating Mode.
    ''' </summary>
    Private _OpMode As Int16Item

    ''' <summary>
    ''' Objet traitant le Warning Code.
    ''' </summary>
    Private _WarnCode As Int16Item

    ''' <summary>
    ''' Objet traitant le Message Number.
    ''' </summary>
    Private _MsgNum As Int16Item

    ''' <summary>
    ''' Objet traitant le Message Code.
    ''' </summary>
    Private _MsgCode() As Int16Item

#End Region

#Region "Variables privées"
    ''' <summary>
    ''' Caution Message Code(Empty:no Caution Code)
    ''' </summary>
    Private _Caution() As Integer

    ''' <summary>
    ''' Warning-Message Code(Empty:no Warning Code)
    ''' </summary>
    Private _Warning() As Integer

    ''' <summary>
    ''' Failure Message Code(Empty:no Failure Code)
    ''' </summary>
    Private _Failure() As Integer

    ''' <summary>
    ''' Warning other than Warning-Message Code(Empty:no Warning other(s) than Warning-Message Code)
    ''' </summary>
    Private _WarningOther() As Integer

    ''' <summary>
    ''' Warning other than Warning-Message Code(Empty:no Warning other(s) than Warning-Message Code)
    ''' </summary>
    Private _WarningExtra() As Integer

    ''' <summary>
    ''' Configuration de Warning (WarningCode)
    ''' </summary>
    Private _WarningCode() As Integer

    ''' <summary>
    ''' Indicateur de chute d'alimentation électrique pendant une opération
    ''' </summary>
    Private _IsPowerFail As Boolean

#End Region

#Region "Constructeur"
    ''' <summary>
    ''' Cette méthode est un constructeur par défaut.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Initialize runs last, so every item exists before the first answer is parsed.
        MyBase.New()
        InitializeCommand("m")
        InitializeReadParameter(0)
        InitializeWriteParameter(0)
        Initialize()
    End Sub

#End Region

#Region "Déclaration des propriétés - Read Answer"
    ''' <summary>
    ''' Cette propriété donne l'index de l'operating mode.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PumpOperationMode() As Int16Item
        Get
            Return _OpMode
        End Get
    End Property

    ''' <summary>
    ''' Cette méthode donne Warning Code.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WarningCode() As Int16Item
        Get
            Return _WarnCode
        End Get
    End Property

    ''' <summary>
    ''' Cette méthode donne Message Number.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MessageNumber() As Int16Item
        Get
            Return _MsgNum
        End Get
    End Property

    ''' <summary>
    ''' Cette méthode donne Message Code.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MessageCode() As Int16Item()
        Get
            Return _MsgCode
        End Get
    End Property

    ''' <summary>
    ''' Collection de Message Code 
    ''' Cette propriété permet de donner le Message Code à la position "Index".
    ''' </summary>
    ''' <param name="Index">Index du tableau de Message Code.</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MessageCode(ByVal Index As Integer) As Int16Item
        Get
            ' The array has 127 entries (0 to &H7E). Only the first MessageNumber of them hold
            ' codes from the latest answer, and an index outside 0 to 126 throws.
            Return _MsgCode(Index)
        End Get
    End Property

    ''' <summary>
    ''' Tableau des Message Code ：Failure    ：Code de défaillance.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FailureCodeArray() As Integer()
        Get
            Return _Failure
        End Get
    End Property

    ''' <summary>
    ''' Tableau des Message Code ： Warning   ：Code d'avertissement.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Le tableau retourné est créé seulement si le bit Message Warning du Warning code est switché à ON.</remarks>
    Public ReadOnly Property WarningCodeArray() As Integer()
        Get
            ' This is computed on every read from the current warning code, not cached, so changes
            ' a caller makes to the returned array are not kept.
            Return Me.GetWarningCodeArray(Me._WarnCode.Unsigned)
        End Get
    End Property

    ''' <summary>
    ''' Tableau des Message Code autre que Warning（se trouvant dans Warning）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Ce sont des code d'avertissement qui ne sont pas le Warning-Message Code。
    ''' Seulement quand un code autre que le Warning-Message Code est compris dans Message Code，
    ''' le Tableau est créé.</remarks>
    Public ReadOnly Property WarningOthreArray() As Integer()
        Get
            Return _WarningOther
        End Get
    End Property

    ''' <summary>
    ''' Tableau des Message Code autre que Warning（ne se trouvant pas dans Warning）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Ce sont des code d'avertissmeent qui ne sont pas le Warning-Message Code。
    ''' Seulement quand un code autre que le Warning-Message Code est compris dans Message Code，
    ''' le Tableau est créé.</remarks>
    Public ReadOnly Property WarningExtraArray() As Integer()
        Get
            Return _WarningExtra
        End Get
    End Property

    ''' <summary>
    ''' Tableau de Warning（Bit Data)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WarningCodeBitArray() As Boolean()
        Get
            Return Me.GetWarningCodeBitArray(Me._WarnCode.Unsigned)
        End Get
    End Property

    ''' <summary>
    ''' Chute d'alimentation électrique pendant une opération: tableau Message Code, ou bien Invalide si pas de tableau Message Code
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsPowerFailureDetected() As Boolean
        Get
            Return _IsPowerFail
        End Get
    End Property

    ''' <summary>
    ''' Nombre de Caution Message (Tableau)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CautionNumber() As Integer
        Get
            ' This throws until a SetReadAnswer has succeeded, because the arrays are assigned
            ' only while an answer is decoded. The same holds for the other Number properties
            ' below.
            Return _Caution.Length
        End Get
    End Property

    ''' <summary>
    ''' Nombre de Warning Code
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WarningCodeNumber() As Integer
        Get
            Return _WarningCode.Length
        End Get
    End Property

    ''' <summary>
    ''' Nombre de Warning-Message Code(Tableau）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WarningNumber() As Integer
        Get
            Return _Warning.Length
        End Get
    End Property

    ''' <summary>
    ''' Nombre de Warning（Autre que le Warning-Message Code,dans le Warning Tableau）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WarningOtherNumber() As Integer
        Get
            Return _WarningOther.Length
        End Get
    End Property

    ''' <summary>
    ''' Nombre de Warning（Autre que le Warning-Message Code，hors du Warning Tableau）
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property WarningExtraNumber() As Integer
        Get
            Return _WarningExtra.Length
        End Get
    End Property

    ''' <summary>
    ''' Nombre de Failure (Tableau)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FailureNumber() As Integer
        Get
            Return _Failure.Length
        End Get
    End Property

    ''' <summary>
    ''' Pompe en rotation
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsRotated() As Boolean
        Get
            ' Returns True only for the acceleration, normal and brake values from PumpOpMode. Any
            ' other operating mode value returns False.
            Select Case Convert.ToInt32(Me._OpMode.Unsigned)
                Case PumpOpMode.ValueMember(PumpOpModeIndex.Acceleration), PumpOpMode.ValueMember(PumpOpModeIndex.Normal), PumpOpMode.ValueMember(PumpOpModeIndex.Brake)
                    Return True

                Case Else
                    Return False

            End Select
        End Get
    End Property

#End Region
#End Region

#Region "Récupération d'information"

#Region "10.4.2 Command 01035A - Display or modify 4-digit hex data with warning"
    ''' <summary>
    ''' Nombre de bit à 1 pour la donnée d'entrée.
    ''' </summary>
    ''' <param name="Code">Donnée dont on calcule le nombre de bits passés à 1.</param>
    ''' <returns>Nombre de bits à 1</returns>
    ''' <remarks></remarks>
    Private Function GetWarningNumber(ByVal Code As UShort) As Integer
        ' Counts the set bits over all 16 bits of Code. Example: &H0105 has bits 0, 2 and 8 set,
        ' so the result is 3.
        Dim _Number As Integer = 0
        For _BitIndex As Integer = 0 To &HF
            ' Shift binds tighter than And, so the term in parentheses is the value of bit
            ' _BitIndex alone, 0 or 1.
            If (Code >> (_BitIndex And &HF) And 1) = &H1 Then
                _Number += 1
            End If
        Next

        Return _Number
    End Function

    ''' <summary>
    ''' Méthode servant à répartir les Message Code valides par Label (Caution・Warning・Failure)
    ''' </summary>
    ''' <remarks>
    '''  Label contenu dans le Message Code
    '''  ＜Caution＞ ：la pompe continue à fonctionner normalement.
    '''    CODE 9  	: Opérateur ., faire une vérification。
    '''    CODE 19	: Charge élevée。(Usage interne)
    '''  ＜Warning＞：voir le point 13.3.
    '''    CODE 25	: Le Windmill PT a reçu la commande d'arrêt mais il est encore en fonctionnement forcé.
    '''    CODE 43	: L'état « Limite atteinte » (Usage interne ATTENTION)
    '''    CODE 44	: La pompe augmente trop le refroidissement pour équilibrer le déséquilibre (Usage interne ATTENTION)
    '''    CODE 45	: La puissance électrique est momentanément coupée (pendant l'exécution de l'alimentation automatique).
    '''  ＜Failure＞：Voir paragraphe 13.3. Tout OK comment vient le Failure Code, la Pompe s'arrête.
    '''    CODE 5      	: Déclenchement de tension électrique.
    '''    CODE 6～44,85～91	：voir le point 13.3.
    '''    CODE 101～104  	：Echec Self Test 
    ''' </remarks>
    Private Sub DistributeMessageCode()
        Dim _FailList As List(Of Integer) = New List(Of Integer)    ' Failure    ：Code de défaillance.
        Dim _WarnList As List(Of Integer) = New List(Of Integer)    ' Warning   ：Code d'avertissement.
        Dim _CautList As List(Of Integer) = New List(Of Integer)    ' Caution   ：Attention Code.
        Dim _WarnOtherList As List(Of Integer) = New List(Of Integer)   ' Autre que le Warning   ：Code autre que le Warning.(dans le Warning Tableau)
        Dim _WarnExtraList As List(Of Integer) = New List(Of Integer)   ' Autre que le Warning   ：Code autre que le Warning.(hors du Warning Tableau)
        Dim _MsgNum As Integer = Convert.ToInt32(Me._MsgNum.Unsigned)
        Dim _MsgCode As Integer
        Dim _IsPowerFail As Boolean = False

        ' Only the first MessageNumber entries are decoded, and entries left from an earlier,
        ' longer answer are not read. A message number of 0 leaves every array empty and the
        ' power-fail flag False.
        For _Index As Integer = 0 To _MsgNum - 1
            _MsgCode = Convert.ToInt32(Me._MsgCode(_Index).Unsigned)
            ' The Is >= cases are tried top to bottom, so each one covers only the band up to the
            ' case above it. 255 and up is dropped. 144 to 254 is a failure. 128 to 143 is a
            ' warning that is also listed in WarningExtra. 112 to 127 is a failure. 93 to 111 is a
            ' warning that is also listed in WarningOther. Only codes below 93 reach the inner
            ' list. Reordering these cases changes the bands. Example: &H85 (133) goes to the
            ' warning and WarningExtra arrays.
            Select Case _MsgCode
                ' Codes from 255 up fall into no array and are not counted anywhere.
                Case Is >= &HFF
                    ' &HFF=255: code ignoré
                Case Is >= &H90
                    ' &H90=144: Fonctionnement en rotation
                    _FailList.Add(_MsgCode)
                    'Failure
                Case Is >= &H80
                    ' &H80=128: chute tension après cette phase  
                    _WarnList.Add(_MsgCode)
                    _WarnExtraList.Add(_MsgCode)    ' Warning Tableau hors du
                Case Is >= &H70
                    ' &H70=112
                    _FailList.Add(_MsgCode)
                    'Failure
                Case Is >= &H5D
                    ' &H5D= 93:     Charge élevée
                    _WarnList.Add(_MsgCode)
                    _WarnOtherList.Add(_MsgCode)    ' Warning Tableau dans le
                Case Else
                    Select Case _MsgCode
                        ' Caution codes go to the caution array only and are never counted as
                        ' warnings or failures.
                        Case 9, 19, 79, 89
                            _CautList.Add(_MsgCode)
                            'Caution
                            Continue For
                        ' Warning codes below 93 are added to the warning array only, never to
                        ' WarningOther or WarningExtra.
                        Case 25, 26, 43, 44, 45, 91, 92
                            _WarnList.Add(_MsgCode)
                            'Warning
                        Case 5
                            ' Code 5 is both a failure and the only code that sets the power-fail
                            ' flag. Several code 5 entries still give a single flag.
                            _FailList.Add(_MsgCode)
                            'Failure
                            _IsPowerFail = True
                            ' si code 5 est pris, le message PowerFail est mis à True.
                        Case Else
                            ' Any other code below 93, including 0, is treated as a failure.
                            _FailList.Add(_MsgCode)
                            'Failure
                    End Select
            End Select
        Next
        ' Every array is replaced on each call, so results from two answers never mix. These
        ' arrays are assigned only here and in DecodeWarningCode, so they stay Nothing until a
        ' SetReadAnswer has succeeded.
        Me._Failure = _FailList.ToArray()
        Me._Warning = _WarnList.ToArray()
        Me._WarningOther = _WarnOtherList.ToArray()
        Me._WarningExtra = _WarnExtraList.ToArray()
        Me._Caution = _CautList.ToArray()
        Me._IsPowerFail = _IsPowerFail
    End Sub

    ''' <summary>
    ''' Génération de la configuration des Warnings (WarningCode)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DecodeWarningCode()
        ' The list holds the index of each set bit, lowest first, so &H0011 gives {0, 4}.
        ' WarningCodeNumber is its length and reflects only the warning code from the latest
        ' SetReadAnswer.
        Dim Code As Integer = Me._WarnCode.Unsigned
        Dim WarnCodeList As List(Of Integer) = New List(Of Integer)
        For i As Integer = 0 To &HF
            If (Code >> (i And &HF) And 1) = &H1 Then
                WarnCodeList.Add(i)
            End If
        Next
        Me._WarningCode = WarnCodeList.ToArray()
    End Sub

    ''' <summary>
    ''' Tableau de Warning-Code
    ''' </summary>
    ''' <param name="Code">Code à traduire</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetWarningCodeArray(ByVal Code As UShort) As Integer()
        ' Gives the same result as DecodeWarningCode, but builds it afresh from the code passed in
        ' on every call. A code with no bit set gives an empty array.
        Dim WarnCodeList As List(Of Integer) = New List(Of Integer)
        'Itération de calcul des Warning-Code à partir du 0 bit
        For i As Integer = 0 To &HF
            'Code 16 bits greffé avec le résultat du "AND" entre l'adresse de chaque bit à 1 et le code converti
            If (Code >> (i And &HF) And 1) = &H1 Then
                WarnCodeList.Add(i)
            End If
        Next
        Return WarnCodeList.ToArray()
    End Function

    ''' <summary>
    ''' Données Binaires Tableau de Warning Code
    ''' </summary>
    ''' <param name="Code">Code à convertir</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetWarningCodeBitArray(ByVal Code As UShort) As Boolean()
        ' The result always has 16 entries, and entry i is bit i. Example: &H0001 gives True at
        ' index 0 and False elsewhere.
        Dim WarnCodeList As List(Of Boolean) = New List(Of Boolean)
        'Itération de calcul des Warning-Code à partir du 0 bit
        For i As Integer = 0 To &HF
            'Code 16 bits greffé avec le résultat du "AND" entre l'adresse de chaque bit à 1 et le code converti
            If (Code >> (i And &HF) And 1) = &H1 Then
                WarnCodeList.Add(True)
            Else
                WarnCodeList.Add(False)
            End If
        Next
        Return WarnCodeList.ToArray()
    End Function

#End Region

#Region "2-2-3.Publicプロパティ"

    ''' <summary>
    ''' Obtention du nombre de Failure（code）
    ''' </summary>
    ''' <param name="MsgNum">MessageNumber</param>
    ''' <param name="MsgCode">MessageCode</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckFailNum(ByVal MsgNum As Int16Item, ByVal MsgCode As Int16Item()) As Integer
        Dim i As Integer
        Dim iFailNum As Int16 = 0
        If IsNumeric(MsgNum.Unsigned) = False Then
            'Message Number pas numérique
            Return (0)
        End If

        ' The helpers below classify codes as DistributeMessageCode does, so this count matches
        ' FailureNumber for the same answer, except codes from 255 up, which count as failures here.
        For i = 0 To MsgNum.Signed - 1            'Nombre de Nessage Code

            If i > 255 Then
                Exit For
            End If

            ' The signed code is converted to its decimal text before the string comparisons
            ' below.
            Select Case WhetherFailCode(MsgCode(i).Signed)
                Case True       'si Failure
                    iFailNum = iFailNum + 1
                Case False

            End Select
        Next
        Return (iFailNum)
    End Function

    ''' <summary>
    ''' Vérifie si le codage correspond à un code d'attention
    ''' 0 : Pas un code d'attention
    ''' </summary>
    ''' <param name="MsgCode">MessageCode</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function WhetherCautCode(ByVal MsgCode As String) As Boolean


        ' This is an exact string match on "9", "19", "79" and "89" only, so text with leading
        ' zeros or spaces is not a caution code.
        Select Case MsgCode
            Case "9", "19", "79", "89"
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Vérifie si le codage correspond à un code d'avertissement
    ''' 0 : Pas un code d'avertissement
    ''' </summary>
    ''' <param name="MsgCode">MessageCode</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function WhetherWarnCode(ByVal MsgCode As String) As Boolean


        ' The text is read as a number and matched against the same warning codes and bands as
        ' DistributeMessageCode.
        Dim _Code As Integer
        If Not Integer.TryParse(MsgCode, _Code) Then
            Return False
        End If
        Select Case _Code
            Case 25, 26, 43, 44, 45, 91, 92, 93 To 111, 128 To 143
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Vérifie si le codage correspond à un code de défaillance
    ''' </summary>
    ''' <param name="MsgCode">MessageCode</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function WhetherFailCode(ByVal MsgCode As String) As Boolean
        ' bFailFlg is always True, so the tests read "is this a caution code", then "is this a
        ' warning code". Anything matching neither is a failure. Example: "5" gives True, "44"
        ' gives False.
        Dim bFailFlg As Boolean = True

        If bFailFlg = WhetherCautCode(MsgCode) Then
            Return (False)
        ElseIf bFailFlg = WhetherWarnCode(MsgCode) Then
            Return (False)
        Else
            Return (True)
        End If

    End Function

#End Region
#End Region

#Region "Méthodes publiques"

    ''' <summary>
    ''' Cette méthode initialise la structure des données.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shadows Sub Initialize()
        ' Initialize shadows the base method, so a call through a Base reference runs only the
        ' base version and leaves these items untouched.
        MyBase.Initialize()

        Me._OpMode = New Int16Item
        Me._WarnCode = New Int16Item
        Me._MsgNum = New Int16Item
        ' ReDim Preserve to &H7E gives 127 entries. Every one is then replaced by a new item, so
        ' Initialize clears all message codes from an earlier answer.
        ReDim Preserve Me._MsgCode(&H7E)
        For i As Integer = 0 To Me._MsgCode.Length - 1
            Me._MsgCode(i) = New Int16Item
        Next
    End Sub

    ''' <summary>
    ''' Cette méthode extrait la réponse de read command au format OBVATO.
    ''' </summary>
    ''' <param name="s">Réponse.</param>
    ''' <returns>true: valide, false:invalide</returns>
    ''' <remarks></remarks>
    Public Function SetReadAnswer(ByVal s As String) As Boolean

        Dim _Index As Integer = Me.WriteCommand.Length

        ' Nothing, and any answer shorter than the echo plus 70 characters, are rejected before
        ' any Substring call.
        If s Is Nothing OrElse s.Length < (_Index + 70) Then
            Return False
        End If
        ' The answer must begin with the exact echo of WriteCommand. Fields are read from just
        ' after it.
        If s.Substring(0, _Index) <> Me.WriteCommand Then
            Return False
        End If
        ' ReadString keeps everything after the echo, including characters past the last message
        ' code.
        Me.ReadString = s.Substring(_Index)
        'Operating Mode
        Me._OpMode.Set(s.Substring(_Index, 2), True)
        _Index = _Index + 2
        'Warning Code
        Me._WarnCode.Set(s.Substring(_Index, 4), True)
        _Index = _Index + 4
        'Message Number
        Me._MsgNum.Set(s.Substring(_Index, 2), True)
        _Index += 2
        'Message Code
        For _i As Integer = 0 To _MsgNum.Unsigned - 1

            ' Each code takes two characters. The loop count comes from the message number parsed
            ' just above.
            Me._MsgCode(_i).Set(s.Substring(_Index, 2), True)
            _Index = _Index + 2
        Next

        '' Génération de la configuration des Warnings（WarningCode）
        ' 2 étapes
        Call Me.DecodeWarningCode()
        ' Both decode steps run only after every field is parsed, because they read the warning
        ' code, message number and message codes. They do not depend on each other.
        Call Me.DistributeMessageCode()
        Return True

    End Function

    ''' <summary>
    ''' Cette méthode extrait la réponse de write command au format OBVATO.
    ''' </summary>
    ''' <param name="s">Réponse.</param>
    ''' <returns>true: valide, false:invalide</returns>
    ''' <remarks></remarks>
    Public Function SetWriteReply(ByVal s As String) As Boolean
        ' Nothing or an empty reply returns False and leaves WriteString unchanged.
        If s Is Nothing OrElse s.Length = 0 Then
            Return False
        End If
        Me.WriteString = s
        ' Returns True only when the first character is the ACK code. Any other reply is still
        ' stored in WriteString.
        Return (s.Substring(0, 1) = Chr(Protocol.ApplicationLayer.CharCode.Acknowledge))
    End Function

#End Region

End Class
End Namespace
