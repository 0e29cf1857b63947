''' <summary>
''' First-level version of the hardware removal procedure. Only TipoProblema1 is passed for the
''' problem type.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1RimuoviTipoHardwareAutorizzato
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Creation version 3.5.0 places this object in the 3.5.0 upgrade. Its name is also the bound
    ''' CLR method name.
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
        Me.NomeOggetto_inherited = "SPTipoProblema1RimuoviTipoHardwareAutorizzato"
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
            ' vbCr, without a line feed, splits the two GRANT statements. Both need the procedure
            ' already created.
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
        ' Eight parameters. Each piece opens with spaces so the concatenation stays separated,
        ' e.g. "[bit],   @SIDOrganizzazione [uniqueidentifier],". A mismatch with the .NET
        ' method's parameters makes CREATE PROCEDURE fail.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDTipoHardware [uniqueidentifier]," &
            "   @SIDProduttoreHardware [uniqueidentifier]," &
            "   @SIDModelloHardware [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Restituisce lo script di creazione della procedura
    ''' per la versione 3.5.0
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The result starts " CREATE PROCEDURE
        ' [dbo].[SPTipoProblema1RimuoviTipoHardwareAutorizzato]   @Ritorno [int] OUTPUT,". Nothing
        ' drops an existing procedure before it.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

    '-------------------------------------------------

End Class
