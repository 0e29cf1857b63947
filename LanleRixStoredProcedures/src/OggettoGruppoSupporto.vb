''' <summary>
''' Represents a support group as a three-level path, where each level has a Guid, a description and
''' a note, all fixed at construction and exposed read-only. ChiaveUnivoca joins the three Guids
''' into one key. DescrizioneEstesa builds a slash-separated label that stops at the first level
''' whose Guid equals GUID_NULLO_internal, checking level two before level three.
''' </summary>
Public Class OggettoGruppoSupporto

    Private SIDTipoGruppoSupporto1_internal As Guid

    Private SIDTipoGruppoSupporto2_internal As Guid

    Private SIDGruppoSupporto_internal As Guid

    ''' <summary>
    ''' These empty initial values are always overwritten by the constructor, so a Nothing argument
    ''' makes the matching property return Nothing.
    ''' </summary>
    Private DescrizioneTipoGruppoSupporto1_internal As String = ""

    Private DescrizioneTipoGruppoSupporto2_internal As String = ""

    Private DescrizioneGruppoSupporto_internal As String = ""

    ''' <summary>
    ''' Notes are only stored and returned, and neither ChiaveUnivoca nor DescrizioneEstesa reads
    ''' them.
    ''' </summary>
    Private NoteTipoGruppoSupporto1_internal As String = ""

    Private NoteTipoGruppoSupporto2_internal As String = ""

    Private NoteGruppoSupporto_internal As String = ""

    ''' <summary>
    ''' Copies the nine arguments as given and does not check that an empty level two also leaves
    ''' level three empty.
    ''' </summary>
    Public Sub New(SIDTipoGruppoSupporto1 As Guid, _
                   SIDTipoGruppoSupporto2 As Guid, _
                   SIDGruppoSupporto As Guid, _
                   DescrizioneTipoGruppoSupporto1 As String, _
                   DescrizioneTipoGruppoSupporto2 As String, _
                   DescrizioneGruppoSupporto As String, _
                   NoteTipoGruppoSupporto1 As String, _
                   NoteTipoGruppoSupporto2 As String, _
                   NoteGruppoSupporto As String)

        SIDTipoGruppoSupporto1_internal = SIDTipoGruppoSupporto1
        SIDTipoGruppoSupporto2_internal = SIDTipoGruppoSupporto2
        SIDGruppoSupporto_internal = SIDGruppoSupporto

        DescrizioneTipoGruppoSupporto1_internal = DescrizioneTipoGruppoSupporto1
        DescrizioneTipoGruppoSupporto2_internal = DescrizioneTipoGruppoSupporto2
        DescrizioneGruppoSupporto_internal = DescrizioneGruppoSupporto

        NoteTipoGruppoSupporto1_internal = NoteTipoGruppoSupporto1
        NoteTipoGruppoSupporto2_internal = NoteTipoGruppoSupporto2
        NoteGruppoSupporto_internal = NoteGruppoSupporto


    End Sub

    ''' <summary>
    ''' Every level is included even when its Guid equals GUID_NULLO_internal, so paths of any depth
    ''' give a 110-character key, made of three 36-character Guid texts and two dashes.
    ''' </summary>
    Public ReadOnly Property ChiaveUnivoca As String
        Get
            Return SIDTipoGruppoSupporto1_internal.ToString + "-" + _
                SIDTipoGruppoSupporto2_internal.ToString + "-" + _
                SIDGruppoSupporto_internal.ToString
        End Get
    End Property

    Public ReadOnly Property SIDTipoGruppoSupporto1 As Guid
        Get
            Return SIDTipoGruppoSupporto1_internal
        End Get
    End Property

    Public ReadOnly Property SIDTipoGruppoSupporto2 As Guid
        Get
            Return SIDTipoGruppoSupporto2_internal
        End Get
    End Property

    Public ReadOnly Property SIDGruppoSupporto As Guid
        Get
            Return SIDGruppoSupporto_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneTipoGruppoSupporto1 As String
        Get
            Return DescrizioneTipoGruppoSupporto1_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneTipoGruppoSupporto2 As String
        Get
            Return DescrizioneTipoGruppoSupporto2_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneGruppoSupporto As String
        Get
            Return DescrizioneGruppoSupporto_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneEstesa As String
        Get
            ' Depth comes from the Guids, not from the texts: when level two equals
            ' GUID_NULLO_internal, only level one's description is returned, even if level three's
            ' Guid is set.
            If (SIDTipoGruppoSupporto2 = GUID_NULLO_internal) Then
                Return DescrizioneTipoGruppoSupporto1_internal
            ElseIf (SIDGruppoSupporto_internal = GUID_NULLO_internal) Then
                ' For example, descriptions A, B and C with level three's Guid equal to
                ' GUID_NULLO_internal give "A/B"; with all three Guids set, the next branch gives
                ' "A/B/C".
                Return DescrizioneTipoGruppoSupporto1_internal & "/" & DescrizioneTipoGruppoSupporto2
            Else
                Return DescrizioneTipoGruppoSupporto1_internal & "/" & DescrizioneTipoGruppoSupporto2 & "/" & DescrizioneGruppoSupporto_internal
            End If

        End Get
    End Property

    Public ReadOnly Property NoteTipoGruppoSupporto1 As String
        Get
            Return NoteTipoGruppoSupporto1_internal
        End Get
    End Property

    Public ReadOnly Property NoteTipoGruppoSupporto2 As String
        Get
            Return NoteTipoGruppoSupporto2_internal
        End Get
    End Property

    Public ReadOnly Property NoteGruppoSupporto As String
        Get
            Return NoteGruppoSupporto_internal
        End Get
    End Property


End Class
