' Describes the SQL Server procedure SPPostazioneSposta, bound by name to a CLR method in the
' LanleRixDatabase assembly. Its parameters identify a workstation together with a source location
' and a destination location. The constructor sets the kind, name and creation version that the
' script members read. ScriptGrant returns the permission statements. Each version section returns
' a parameter list and a CREATE PROCEDURE statement built on it, and the list grows from 13
' parameters at 2.5.9 to 16 at 3.5.0.
Imports LanleRix.Database
Imports LanleRix.Database.Creators
Imports LanleRix.Database.Creators.Elementi_predefiniti
Imports System

Public Class StoredProcedure_SPPostazioneSposta
    Inherits ElementoDatabaseGenerico

    'costruttore che costruisce l'elmento
    Public Sub New(ByVal VersioneSchema As Version)
        ' The base constructor runs before this class assigns its own type, name and version.
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' This name is used both as [dbo].[name] and as the CLR method name after EXTERNAL NAME.
        NomeOggetto_inherited = "SPPostazioneSposta"
        ' Records 2.5.0 as the creation version, while the first script section is 2.5.9.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    'funzion che restituisce lo script legato ai permessi
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' Grants VIEW DEFINITION to UtentiPublic. The closing vbCr separates this statement
            ' from the EXECUTE grant that follows.
            Dim strPermessiStoredProcedure As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & (UtentiPublic & "]" & vbCr)
            ' Grants EXECUTE to three bracketed principals in one statement.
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
        ' There are 13 parameters: @Ritorno, the organisation, five "Da" identifiers (area, site,
        ' building, floor, room) for the source, five "A" identifiers in the same order for the
        ' destination, and finally the workstation. Because binding is positional, swapping a Da
        ' and an A entry here or in the CLR method would silently exchange source and destination
        ' values of the same type.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDAreaDa [uniqueidentifier]," & _
            "   @SIDSitoDa [uniqueidentifier]," & _
            "   @SIDBuildingDa [uniqueidentifier]," & _
            "   @SIDPianoDa [uniqueidentifier]," & _
            "   @SIDRoomDa [uniqueidentifier]," & _
            "   @SIDAreaA [uniqueidentifier]," & _
            "   @SIDSitoA [uniqueidentifier]," & _
            "   @SIDBuildingA [uniqueidentifier]," & _
            "   @SIDPianoA [uniqueidentifier]," & _
            "   @SIDRoomA [uniqueidentifier]," & _
            "   @SIDPostazione [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim strScriptInCaricamento As String
        ' The list supplies its own leading spaces, so the statement reads CREATE PROCEDURE
        ' [dbo].[SPPostazioneSposta] @Ritorno ...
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
        ' This text is the same as the 2.5.9 list, so 3.0.0 keeps the 13-parameter signature.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDAreaDa [uniqueidentifier]," & _
            "   @SIDSitoDa [uniqueidentifier]," & _
            "   @SIDBuildingDa [uniqueidentifier]," & _
            "   @SIDPianoDa [uniqueidentifier]," & _
            "   @SIDRoomDa [uniqueidentifier]," & _
            "   @SIDAreaA [uniqueidentifier]," & _
            "   @SIDSitoA [uniqueidentifier]," & _
            "   @SIDBuildingA [uniqueidentifier]," & _
            "   @SIDPianoA [uniqueidentifier]," & _
            "   @SIDRoomA [uniqueidentifier]," & _
            "   @SIDPostazione [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim strScriptInCaricamento As String
        ' Builds the 3.0.0 statement. Only the list function called differs from the other
        ' versions.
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
        ' @StringaErrore is inserted second as another OUTPUT value, for 14 parameters. Every Da
        ' and A identifier moves one position down, and the CLR method must shift accordingly.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDAreaDa [uniqueidentifier]," & _
            "   @SIDSitoDa [uniqueidentifier]," & _
            "   @SIDBuildingDa [uniqueidentifier]," & _
            "   @SIDPianoDa [uniqueidentifier]," & _
            "   @SIDRoomDa [uniqueidentifier]," & _
            "   @SIDAreaA [uniqueidentifier]," & _
            "   @SIDSitoA [uniqueidentifier]," & _
            "   @SIDBuildingA [uniqueidentifier]," & _
            "   @SIDPianoA [uniqueidentifier]," & _
            "   @SIDRoomA [uniqueidentifier]," & _
            "   @SIDPostazione [uniqueidentifier]" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim strScriptInCaricamento As String
        ' Builds the 3.0.3 statement from the 14-parameter list.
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
        ' Adds two parameters, for 16 in total. The bit flag @SwTestaDirittiEsecuzione goes third,
        ' after the OUTPUT pair. @CausaleTrasferimento, an nvarchar(4000), goes last, after
        ' @SIDPostazione, so it is the only addition that leaves earlier positions unchanged
        ' relative to the flag.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDAreaDa [uniqueidentifier]," & _
            "   @SIDSitoDa [uniqueidentifier]," & _
            "   @SIDBuildingDa [uniqueidentifier]," & _
            "   @SIDPianoDa [uniqueidentifier]," & _
            "   @SIDRoomDa [uniqueidentifier]," & _
            "   @SIDAreaA [uniqueidentifier]," & _
            "   @SIDSitoA [uniqueidentifier]," & _
            "   @SIDBuildingA [uniqueidentifier]," & _
            "   @SIDPianoA [uniqueidentifier]," & _
            "   @SIDRoomA [uniqueidentifier]," & _
            "   @SIDPostazione [uniqueidentifier]," & _
            "   @CausaleTrasferimento [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim strScriptInCaricamento As String
        ' Uses the 3.5.0 list, the newest in this class.
        strScriptInCaricamento = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return strScriptInCaricamento
    End Function


End Class
