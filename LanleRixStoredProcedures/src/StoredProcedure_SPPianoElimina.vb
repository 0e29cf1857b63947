' Describes the SQL Server procedure SPPianoElimina, which is bound by name to a CLR method in the
' LanleRixDatabase assembly. The constructor sets the kind, name and creation version that every
' script member reads. For each schema version, a parameter-list function returns the text after
' the procedure name, and a companion function prefixes CREATE PROCEDURE [dbo].[name] to it.
' ScriptGrant returns the VIEW DEFINITION and EXECUTE grants for the same object name.
Imports LanleRix.Database
Imports LanleRix.Database.Creators
Imports LanleRix.Database.Creators.Elementi_predefiniti
Imports System

Public Class StoredProcedure_SPPianoElimina
    Inherits ElementoDatabaseGenerico

    'costruttore che costruisce l'elmento
    Public Sub New(ByVal VersioneSchema As Version)
        ' The base constructor receives the schema version first, and the fields below are
        ' assigned only after it returns.
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' This name appears as the SQL object name and as the CLR method name in every script, so
        ' the two are kept equal by construction.
        NomeOggetto_inherited = "SPPianoElimina"
        ' Records 2.5.0 as the creation version, while the first script section here is 2.5.9.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    'funzion che restituisce lo script legato ai permessi
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' The VIEW DEFINITION grant goes to UtentiPublic alone. The vbCr at its end is what
            ' separates it from the EXECUTE grant appended next.
            Dim strPermessiStoredProcedure As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & (UtentiPublic & "]" & vbCr)
            ' EXECUTE goes to three bracketed principals in one statement, for example grant
            ' execute on [dbo].[SPPianoElimina] to [S], [O], [C].
            strPermessiStoredProcedure = strPermessiStoredProcedure & ("grant execute on [dbo].[" & NomeOggetto & "] to [" & (SupervisoriLanleRix & "], [" & (OperatoriLanleRix & "], [" & CallCenterLanleRix & "]")))
            Return strPermessiStoredProcedure
        End Get
    End Property

    '*******************************************************************
    '*******************************************************************
    '*******************************************************************
    '*******************************************************************
    'VERSIONE 2.5.9
    '*******************************************************************
    '*******************************************************************
    '*******************************************************************
    '*******************************************************************


    'restituisce la stringa dei parametri cosi` come era fino a questo service pack
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' This list has 6 parameters and, unlike the create-or-modify procedure, no description.
        ' The single leading space per fragment is enough to keep tokens apart, because T-SQL
        ' treats any run of whitespace alike. The sequence @Ritorno, organisation, area, site,
        ' building, floor must match the CLR method's argument order, because binding is
        ' positional.
        Return _
            " @Ritorno [int] OUTPUT," & _
            " @SIDOrganizzazione [uniqueidentifier]," & _
            " @SIDArea [uniqueidentifier]," & _
            " @SIDSito [uniqueidentifier]," & _
            " @SIDBuilding [uniqueidentifier]," & _
            " @SIDPiano [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim strScriptInCaricamento As String
        ' The result is CREATE PROCEDURE [dbo].[SPPianoElimina] followed directly by the parameter
        ' list; the list itself supplies the space after the closing bracket.
        strScriptInCaricamento = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

        Return strScriptInCaricamento
    End Function

    '*******************************************************************
    '*******************************************************************
    '*******************************************************************
    '*******************************************************************
    'VERSIONE 3.0.0
    '*******************************************************************
    '*******************************************************************
    '*******************************************************************
    '*******************************************************************


    'restituisce la stringa dei parametri cosi` come era fino a questo service pack
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' Same text as the 2.5.9 list, so a database at 3.0.0 gets a procedure with an unchanged
        ' 6-parameter signature.
        Return _
            " @Ritorno [int] OUTPUT," & _
            " @SIDOrganizzazione [uniqueidentifier]," & _
            " @SIDArea [uniqueidentifier]," & _
            " @SIDSito [uniqueidentifier]," & _
            " @SIDBuilding [uniqueidentifier]," & _
            " @SIDPiano [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim strScriptInCaricamento As String
        ' The header is joined with the 3.0.0 list only, so each version's statement is built
        ' independently of the others.
        strScriptInCaricamento = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

        Return strScriptInCaricamento
    End Function


    '*******************************************************************
    '*******************************************************************
    '*******************************************************************
    '*******************************************************************
    'VERSIONE 3.0.3
    '*******************************************************************
    '*******************************************************************
    '*******************************************************************
    '*******************************************************************

    'restituisce la stringa dei parametri cosi` come era fino a questo service pack
    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        ' @StringaErrore becomes the second parameter and a second OUTPUT value, bringing the
        ' count to 7. Every identifier after it moves down one position, so the CLR signature and
        ' any positional caller must follow.
        Return _
            " @Ritorno [int] OUTPUT," & _
            " @StringaErrore [nvarchar](4000) OUTPUT," & _
            " @SIDOrganizzazione [uniqueidentifier]," & _
            " @SIDArea [uniqueidentifier]," & _
            " @SIDSito [uniqueidentifier]," & _
            " @SIDBuilding [uniqueidentifier]," & _
            " @SIDPiano [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim strScriptInCaricamento As String
        ' Builds the 3.0.3 statement from the 7-parameter list.
        strScriptInCaricamento = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()

        Return strScriptInCaricamento
    End Function

    '*******************************************************************
    '*******************************************************************
    '*******************************************************************
    '*******************************************************************
    'VERSIONE 3.5.0
    '*******************************************************************
    '*******************************************************************
    '*******************************************************************
    '*******************************************************************

    'restituisce la stringa dei parametri cosi` come era fino a questo service pack
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Adds @SwTestaDirittiEsecuzione as a bit right after the two OUTPUT parameters, for 8 in
        ' total. This section switches back to three-space indentation, which makes no difference
        ' to the generated SQL.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDArea [uniqueidentifier]," & _
            "   @SIDSito [uniqueidentifier]," & _
            "   @SIDBuilding [uniqueidentifier]," & _
            "   @SIDPiano [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim strScriptInCaricamento As String
        ' Uses the 3.5.0 list, the newest one this class provides.
        strScriptInCaricamento = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return strScriptInCaricamento
    End Function


End Class
