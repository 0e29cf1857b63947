' Describes the SQL Server procedure SPPostazioneAssistenteRimuovi, bound by name to a CLR method
' in the LanleRixDatabase assembly. The constructor sets the kind, the name and 3.0.1 as the
' creation version. ScriptGrant returns the permission statements. Each of the two version
' sections returns a parameter list together with the CREATE PROCEDURE statement that embeds it.
' The parameter lists are the same as those of the assistant-add procedure, so only NomeOggetto
' distinguishes the two, both in SQL and in the CLR method they bind to.
Imports LanleRix.Database
Imports LanleRix.Database.Creators
Imports LanleRix.Database.Creators.Elementi_predefiniti
Imports System

Public Class StoredProcedure_SPPostazioneAssistenteRimuovi
    Inherits ElementoDatabaseGenerico

    'costruttore che costruisce l'elmento
    Public Sub New(ByVal VersioneSchema As Version)
        ' The base constructor runs before this class assigns its type, name and version.
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' This string names both the SQL object and the CLR method, so they stay equal.
        NomeOggetto_inherited = "SPPostazioneAssistenteRimuovi"
        ' The creation version 3.0.1 matches the first script section below.
        VersioneDiCreazione_inherited = New Version(3, 0, 1)
    End Sub

    'funzion che restituisce lo script legato ai permessi
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' The VIEW DEFINITION grant to UtentiPublic ends in vbCr, which separates it from the
            ' EXECUTE grant.
            Dim strPermessiStoredProcedure As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & (UtentiPublic & "]" & vbCr)
            ' EXECUTE is granted to three bracketed principals in one statement.
            strPermessiStoredProcedure = strPermessiStoredProcedure & ("grant execute on [dbo].[" & NomeOggetto & "] to [" & (SupervisoriLanleRix & "], [" & (OperatoriLanleRix & "], [" & CallCenterLanleRix & "]")))
            Return strPermessiStoredProcedure
        End Get
    End Property


    '******************************************************************
    '******************************************************************
    '******************************************************************
    '******************************************************************
    'VERSIONE 3.0.1
    '******************************************************************
    '******************************************************************
    '******************************************************************
    '******************************************************************

    'restituisce la stringa dei parametri cosi` come era fino a questo service pack
    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        ' Five parameters, in this order: the two OUTPUT values, then the organisation, the
        ' manager workstation and the assistant workstation. The CLR method must declare arguments
        ' in the same order and with compatible types.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDPostazioneManager [uniqueidentifier]," & _
            "   @SIDPostazioneAssistente [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_3_0_1() As String
        Dim strScriptInCaricamento As String
        ' Produces CREATE PROCEDURE [dbo].[SPPostazioneAssistenteRimuovi] followed by the 3.0.1
        ' list.
        strScriptInCaricamento = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()

        Return strScriptInCaricamento
    End Function

    '******************************************************************
    '******************************************************************
    '******************************************************************
    '******************************************************************
    'VERSIONE 3.5.0
    '******************************************************************
    '******************************************************************
    '******************************************************************
    '******************************************************************

    'restituisce la stringa dei parametri cosi` come era fino a questo service pack
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Adds the bit @SwTestaDirittiEsecuzione after the OUTPUT pair, giving 6 parameters and
        ' moving the three identifiers one position down.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDPostazioneManager [uniqueidentifier]," & _
            "   @SIDPostazioneAssistente [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim strScriptInCaricamento As String
        ' Builds the 3.5.0 statement from the 6-parameter list.
        strScriptInCaricamento = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return strScriptInCaricamento
    End Function


End Class
