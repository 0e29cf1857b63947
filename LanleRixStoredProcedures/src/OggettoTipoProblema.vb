''' <summary>
''' Represents a problem classification of up to three levels, where each level has a Guid, a
''' description and a note set once by the constructor and exposed read-only. ChiaveUnivoca joins
''' the three Guids into a key. DescrizioneEstesa turns the levels into a slash-separated label
''' whose depth depends on which Guids equal GUID_NULLO_internal.
''' </summary>
Public Class OggettoTipoProblema


    Private SIDTipoProblema1_internal As Guid

    Private SIDTipoProblema2_internal As Guid

    Private SIDTipoProblema3_internal As Guid

    Private DescrizioneTipoProblema1_internal As String = ""

    Private DescrizioneTipoProblema2_internal As String = ""

    Private DescrizioneTipoProblema3_internal As String = ""

    ''' <summary>
    ''' Notes are stored and returned only, and neither the key nor the label uses them.
    ''' </summary>
    Private NoteTipoProblema1_internal As String = ""

    Private NoteTipoProblema2_internal As String = ""

    Private NoteTipoProblema3_internal As String = ""

    ''' <summary>
    ''' Assigned once, at the end of the constructor, from the DescrizioneEstesa property.
    ''' </summary>
    Private DescrizioneEstesa_internal As String = ""

    ''' <summary>
    ''' Arguments are stored unchecked, so Nothing descriptions or notes come back as Nothing from
    ''' the properties.
    ''' </summary>
    Public Sub New(SIDTipoProblema1 As Guid, _
                   SIDTipoProblema2 As Guid, _
                   SIDTipoProblema3 As Guid, _
                   DescrizioneTipoProblema1 As String, _
                   DescrizioneTipoProblema2 As String, _
                   DescrizioneTipoProblema3 As String, _
                   NoteTipoProblema1 As String, _
                   NoteTipoProblema2 As String, _
                   NoteTipoProblema3 As String)

        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        DescrizioneTipoProblema1_internal = DescrizioneTipoProblema1
        DescrizioneTipoProblema2_internal = DescrizioneTipoProblema2
        DescrizioneTipoProblema3_internal = DescrizioneTipoProblema3

        NoteTipoProblema1_internal = NoteTipoProblema1
        NoteTipoProblema2_internal = NoteTipoProblema2
        NoteTipoProblema3_internal = NoteTipoProblema3

        ' Evaluates DescrizioneEstesa, which reads the Guid and description fields. It must
        ' therefore stay after the assignments above, because moved earlier it would read them
        ' before they are set.
        DescrizioneEstesa_internal = DescrizioneEstesa

    End Sub


    ''' <summary>
    ''' All three Guids are always joined with dashes, including any level left at
    ''' GUID_NULLO_internal, giving a fixed length of 110 characters.
    ''' </summary>
    Public ReadOnly Property ChiaveUnivoca As String
        Get
            Return SIDTipoProblema1_internal.ToString + "-" + _
                SIDTipoProblema2_internal.ToString + "-" + _
                SIDTipoProblema3_internal.ToString
        End Get
    End Property

    Public ReadOnly Property SIDTipoProblema1 As Guid
        Get
            Return SIDTipoProblema1_internal
        End Get
    End Property

    Public ReadOnly Property SIDTipoProblema2 As Guid
        Get
            Return SIDTipoProblema2_internal
        End Get
    End Property

    Public ReadOnly Property SIDTipoProblema3 As Guid
        Get
            Return SIDTipoProblema3_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneTipoProblema1 As String
        Get
            Return DescrizioneTipoProblema1_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneTipoProblema2 As String
        Get
            Return DescrizioneTipoProblema2_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneTipoProblema3 As String
        Get
            Return DescrizioneTipoProblema3_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneEstesa As String
        Get
            ' Level two is tested first, so when it equals GUID_NULLO_internal the result is level
            ' one's description alone, whatever level three holds.
            If (SIDTipoProblema2 = GUID_NULLO_internal) Then
                Return DescrizioneTipoProblema1_internal
            ElseIf (SIDTipoProblema3_internal = GUID_NULLO_internal) Then
                ' For example, descriptions X, Y and Z with only level three's Guid equal to
                ' GUID_NULLO_internal give "X/Y"; with all three Guids set, the branch below
                ' returns "X/Y/Z".
                Return DescrizioneTipoProblema1_internal & "/" & DescrizioneTipoProblema2_internal
            Else
                Return DescrizioneTipoProblema1_internal & "/" & DescrizioneTipoProblema2_internal & "/" & DescrizioneTipoProblema3_internal
            End If

        End Get
    End Property

    Public ReadOnly Property NoteTipoProblema1 As String
        Get
            Return NoteTipoProblema1_internal
        End Get
    End Property

    Public ReadOnly Property NoteTipoProblema2 As String
        Get
            Return NoteTipoProblema2_internal
        End Get
    End Property

    Public ReadOnly Property NoteTipoProblema3 As String
        Get
            Return NoteTipoProblema3_internal
        End Get
    End Property

End Class
