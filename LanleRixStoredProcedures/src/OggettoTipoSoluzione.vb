''' <summary>
''' Represents a solution classification of up to three levels, where each level has a Guid, a
''' description and a note, all assigned once by the constructor and then read-only. ChiaveUnivoca
''' concatenates the three Guids into a single key. DescrizioneEstesa builds a slash-separated label
''' that ends at level one or two when the following level's Guid equals GUID_NULLO_internal.
''' </summary>
Public Class OggettoTipoSoluzione

    Private SIDTipoSoluzione1_internal As Guid

    Private SIDTipoSoluzione2_internal As Guid

    Private SIDTipoSoluzione3_internal As Guid

    ''' <summary>
    ''' The constructor always overwrites these empty initial values, so passing Nothing makes the
    ''' property return Nothing.
    ''' </summary>
    Private DescrizioneTipoSoluzione1_internal As String = ""

    Private DescrizioneTipoSoluzione2_internal As String = ""

    Private DescrizioneTipoSoluzione3_internal As String = ""

    ''' <summary>
    ''' Notes take no part in ChiaveUnivoca or DescrizioneEstesa and are only passed back out.
    ''' </summary>
    Private NoteTipoSoluzione1_internal As String = ""

    Private NoteTipoSoluzione2_internal As String = ""

    Private NoteTipoSoluzione3_internal As String = ""

    ''' <summary>
    ''' Copies every argument as given, with no check on how the three levels relate to each other.
    ''' </summary>
    Public Sub New(SIDTipoSoluzione1 As Guid, _
                   SIDTipoSoluzione2 As Guid, _
                   SIDTipoSoluzione3 As Guid, _
                   DescrizioneTipoSoluzione1 As String, _
                   DescrizioneTipoSoluzione2 As String, _
                   DescrizioneTipoSoluzione3 As String, _
                   NoteTipoSoluzione1 As String, _
                   NoteTipoSoluzione2 As String, _
                   NoteTipoSoluzione3 As String)

        SIDTipoSoluzione1_internal = SIDTipoSoluzione1
        SIDTipoSoluzione2_internal = SIDTipoSoluzione2
        SIDTipoSoluzione3_internal = SIDTipoSoluzione3

        DescrizioneTipoSoluzione1_internal = DescrizioneTipoSoluzione1
        DescrizioneTipoSoluzione2_internal = DescrizioneTipoSoluzione2
        DescrizioneTipoSoluzione3_internal = DescrizioneTipoSoluzione3

        NoteTipoSoluzione1_internal = NoteTipoSoluzione1
        NoteTipoSoluzione2_internal = NoteTipoSoluzione2
        NoteTipoSoluzione3_internal = NoteTipoSoluzione3

    End Sub

    Public ReadOnly Property ChiaveUnivoca As String
        Get
            ' Each Guid adds 36 characters, so the key is always 110 characters long, including
            ' levels that equal GUID_NULLO_internal.
            Return SIDTipoSoluzione1_internal.ToString & "-" & _
                SIDTipoSoluzione2_internal.ToString & "-" & _
                SIDTipoSoluzione3_internal.ToString
        End Get
    End Property


    Public ReadOnly Property SIDTipoSoluzione1 As Guid
        Get
            Return SIDTipoSoluzione1_internal
        End Get
    End Property

    Public ReadOnly Property SIDTipoSoluzione2 As Guid
        Get
            Return SIDTipoSoluzione2_internal
        End Get
    End Property

    Public ReadOnly Property SIDTipoSoluzione3 As Guid
        Get
            Return SIDTipoSoluzione3_internal
        End Get
    End Property


    Public ReadOnly Property DescrizioneTipoSoluzione1 As String
        Get
            Return DescrizioneTipoSoluzione1_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneTipoSoluzione2 As String
        Get
            Return DescrizioneTipoSoluzione2_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneTipoSoluzione3 As String
        Get
            Return DescrizioneTipoSoluzione3_internal
        End Get
    End Property

    Public ReadOnly Property DescrizioneEstesa As String
        Get
            ' Depth is driven by the Guids alone: a level two equal to GUID_NULLO_internal returns
            ' just level one's text, even when level three is set.
            If (SIDTipoSoluzione2 = GUID_NULLO_internal) Then
                Return DescrizioneTipoSoluzione1_internal
            ElseIf (SIDTipoSoluzione3_internal = GUID_NULLO_internal) Then
                ' For example, descriptions P, Q and R with level three's Guid equal to
                ' GUID_NULLO_internal give "P/Q"; when all Guids are set, the last branch gives
                ' "P/Q/R".
                Return DescrizioneTipoSoluzione1_internal & "/" & DescrizioneTipoSoluzione2_internal
            Else
                Return DescrizioneTipoSoluzione1_internal & "/" & DescrizioneTipoSoluzione2_internal & "/" & DescrizioneTipoSoluzione3_internal
            End If

        End Get
    End Property

    Public ReadOnly Property NoteTipoSoluzione1 As String
        Get
            Return NoteTipoSoluzione1_internal
        End Get
    End Property

    Public ReadOnly Property NoteTipoSoluzione2 As String
        Get
            Return NoteTipoSoluzione2_internal
        End Get
    End Property

    Public ReadOnly Property NoteTipoSoluzione3 As String
        Get
            Return NoteTipoSoluzione3_internal
        End Get
    End Property

End Class
