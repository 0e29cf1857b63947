' Describes the SQL Server procedure SPPostazioneElimina as a database element bound to a CLR
' method of the same name in the LanleRixDatabase assembly. The constructor sets the kind, name
' and creation version that every script member reads. For each of four schema versions, one
' function returns the parameter list and the next one wraps it in a CREATE PROCEDURE statement.
' ScriptGrant returns the permission statements. Unlike the floor procedures, this one gains
' @StringaErrore at 3.0.1.
Imports LanleRix.Database
Imports LanleRix.Database.Creators
Imports LanleRix.Database.Creators.Elementi_predefiniti
Imports System

Public Class StoredProcedure_SPPostazioneElimina
    Inherits ElementoDatabaseGenerico

    'costruttore che costruisce l'elmento
    Public Sub New(ByVal VersioneSchema As Version)
        ' The base constructor runs first with the schema version, and the assignments below
        ' happen after it returns.
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' Used as the SQL object name and as the CLR method name after EXTERNAL NAME, so both
        ' change together.
        NomeOggetto_inherited = "SPPostazioneElimina"
        ' Records 2.5.0 as the creation version, while the earliest script section is 2.5.9.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    'funzion che restituisce lo script legato ai permessi
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' VIEW DEFINITION goes to UtentiPublic. The trailing vbCr is what separates this
            ' statement from the EXECUTE grant appended next.
            Dim strPermessiStoredProcedure As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & (UtentiPublic & "]" & vbCr)
            ' EXECUTE is granted in one statement to three bracketed principals, for example grant
            ' execute on [dbo].[SPPostazioneElimina] to [S], [O], [C].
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
        ' Eight parameters locate the workstation through the whole hierarchy: organisation, area,
        ' site, building, floor, room and then the workstation itself, after the single OUTPUT
        ' @Ritorno. The CLR method binds to these by position, so inserting a level changes every
        ' index after it.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDArea [uniqueidentifier]," & _
            "   @SIDSito [uniqueidentifier]," & _
            "   @SIDBuilding [uniqueidentifier]," & _
            "   @SIDPiano [uniqueidentifier]," & _
            "   @SIDRoom [uniqueidentifier]," & _
            "   @SIDPostazione [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim strScriptInCaricamento As String
        ' The list begins with spaces, so it can follow the closing bracket directly: CREATE
        ' PROCEDURE [dbo].[SPPostazioneElimina] @Ritorno [int] OUTPUT, ...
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
        ' Identical to the 2.5.9 list, so at 3.0.0 the procedure keeps the same 8-parameter
        ' signature.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDArea [uniqueidentifier]," & _
            "   @SIDSito [uniqueidentifier]," & _
            "   @SIDBuilding [uniqueidentifier]," & _
            "   @SIDPiano [uniqueidentifier]," & _
            "   @SIDRoom [uniqueidentifier]," & _
            "   @SIDPostazione [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim strScriptInCaricamento As String
        ' Only the parameter function differs from the 2.5.9 statement builder.
        strScriptInCaricamento = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

        Return strScriptInCaricamento
    End Function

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
        ' @StringaErrore arrives here, at 3.0.1, as the second OUTPUT parameter. This brings the
        ' count to 9 and shifts the seven identifiers one position down in the CLR signature.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDArea [uniqueidentifier]," & _
            "   @SIDSito [uniqueidentifier]," & _
            "   @SIDBuilding [uniqueidentifier]," & _
            "   @SIDPiano [uniqueidentifier]," & _
            "   @SIDRoom [uniqueidentifier]," & _
            "   @SIDPostazione [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_3_0_1() As String
        Dim strScriptInCaricamento As String
        ' Builds the 3.0.1 statement from the 9-parameter list.
        strScriptInCaricamento = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()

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
        ' Adds the bit flag @SwTestaDirittiEsecuzione in third place, giving 10 parameters: two
        ' OUTPUT values, the flag, then the seven uniqueidentifier inputs from organisation down
        ' to workstation.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDArea [uniqueidentifier]," & _
            "   @SIDSito [uniqueidentifier]," & _
            "   @SIDBuilding [uniqueidentifier]," & _
            "   @SIDPiano [uniqueidentifier]," & _
            "   @SIDRoom [uniqueidentifier]," & _
            "   @SIDPostazione [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim strScriptInCaricamento As String
        ' Uses the 3.5.0 list, the newest one in this class.
        strScriptInCaricamento = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return strScriptInCaricamento
    End Function

End Class
