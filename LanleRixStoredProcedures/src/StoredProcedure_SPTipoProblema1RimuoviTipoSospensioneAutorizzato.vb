''' <summary>
''' First-level procedure for removing an authorised suspension type. It has six parameters, with
''' only TipoProblema1 for the problem type.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1RimuoviTipoSospensioneAutorizzato
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' This name is also the method bound via EXTERNAL NAME, so the two must stay identical.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        '-------------------------------------------------
        'Impostazione del tipo di oggetto DB
        '-------------------------------------------------
        Me.TipoOggetto_inherited = LanleRix.StoredProcedures.TipoOggetto.STOREDPROCEDURE
        '-------------------------------------------------
        'Impostazione del nome dell'oggetto DB
        '-------------------------------------------------
        Me.NomeOggetto_inherited = "SPTipoProblema1RimuoviTipoSospensioneAutorizzato"
        '-------------------------------------------------
        'Impostazione della versione di creazione
        '-------------------------------------------------
        Me.VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
        '-------------------------------------------------
    End Sub

    '-------------------------------------------------
    ' DEFINIZIONE DELLE PROPRIETA' DELLA CLASSE
    '-------------------------------------------------

    ''' <summary>
    ''' Restituisce lo script di assegnazione dei permessi sulla procedura
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim SQLRit As String
            ' A bare vbCr separates the two GRANTs, and both refer to a procedure that must
            ' already exist.
            SQLRit = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            SQLRit = SQLRit & "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return SQLRit
        End Get
    End Property

    '-------------------------------------------------
    ' DEFINIZIONE DEI METODI DELLA CLASSE
    '-------------------------------------------------

    ''' <summary>
    ''' Restituisce la definizione dei parametri della procedura
    ''' per la versione 3.5.0
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Six parameters with no parentheses, which T-SQL allows. Each piece starts with spaces,
        ' e.g. "[bit],   @SIDOrganizzazione". A signature mismatch with the .NET method makes
        ' CREATE fail.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDSospensione [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Restituisce lo script di creazione della procedura
    ''' per la versione 3.5.0
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' Plain CREATE, rejected if the name already exists in dbo. The LanleRixDatabase assembly
        ' must be registered beforehand.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

    '-------------------------------------------------

End Class
