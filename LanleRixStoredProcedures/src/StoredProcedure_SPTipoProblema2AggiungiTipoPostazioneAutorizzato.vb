''' <summary>
''' Second-level procedure for adding an authorised workstation type. It takes TipoProblema1 and
''' TipoProblema2 only.
''' </summary>
Public Class StoredProcedure_SPTipoProblema2AggiungiTipoPostazioneAutorizzato
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' Version 3.5.0 is recorded as the creation version. The name doubles as the CLR method name.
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
        Me.NomeOggetto_inherited = "SPTipoProblema2AggiungiTipoPostazioneAutorizzato"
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
            SQLRit = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Only the supervisors get execute here, while public users get view definition. The
            ' procedure must exist first.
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
        ' Seven parameters. The two OUTPUT ones map to ByRef arguments in the .NET method. There
        ' is no comma after the last one, since WITH follows directly.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDTipoProblema2 [uniqueidentifier]," &
            "   @SIDTipoPostazione [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    ''' <summary>
    ''' Restituisce lo script di creazione della procedura
    ''' per la versione 3.5.0
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' This is a plain CREATE. SQL Server rejects it if the name already exists or if the
        ' LanleRixDatabase assembly is missing.
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

    '-------------------------------------------------

End Class
