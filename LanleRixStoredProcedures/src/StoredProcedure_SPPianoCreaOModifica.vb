' Describes the SQL Server procedure SPPianoCreaOModifica as a database element. The constructor
' fixes its kind, name and creation version. ScriptGrant builds the permission statements. Each
' version section pairs a parameter-list function with a function that puts the CREATE PROCEDURE
' header in front of that list. The resulting T-SQL binds the procedure to a CLR method in the
' LanleRixDatabase assembly that has the same name as NomeOggetto, so every script member depends
' on the name the constructor assigns.
Imports LanleRix.Database
Imports LanleRix.Database.Creators
Imports LanleRix.Database.Creators.Elementi_predefiniti
Imports System

Public Class StoredProcedure_SPPianoCreaOModifica
    Inherits ElementoDatabaseGenerico

    'costruttore che costruisce l'elmento
    Public Sub New(ByVal VersioneSchema As Version)
        ' The base constructor runs before the three assignments below, so while it runs it does
        ' not yet see this procedure's type, name or creation version.
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' This string is used twice in each script: once as the SQL object name inside
        ' [dbo].[...], and once as the CLR method name after EXTERNAL NAME. Renaming it therefore
        ' renames both, and the assembly must expose a method with the new name.
        NomeOggetto_inherited = "SPPianoCreaOModifica"
        ' Records 2.5.0 as the creation version, while the earliest script section in this class
        ' is the one for 2.5.9.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    'funzion che restituisce lo script legato ai permessi
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' The first statement grants VIEW DEFINITION to the UtentiPublic principal and ends
            ' with a carriage return (vbCr). That character is the only separator between the two
            ' GRANT statements, and T-SQL accepts them as consecutive statements in one batch.
            Dim strPermessiStoredProcedure As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & (UtentiPublic & "]" & vbCr)
            ' The second statement grants EXECUTE to three principals in one list. For this class
            ' it reads grant execute on [dbo].[SPPianoCreaOModifica] to [S], [O], [C], with each
            ' principal written as a bracketed identifier.
            strPermessiStoredProcedure = strPermessiStoredProcedure & ("grant execute on [dbo].[" & NomeOggetto & "] to [" & (SupervisoriLanleRix & "], [" & (OperatoriLanleRix & "], [" & CallCenterLanleRix & "]")))
            ' The returned text holds both statements, so running it once applies both
            ' permissions.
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
        ' The parameters are written without parentheses, which T-SQL allows. Each fragment starts
        ' with spaces so the pieces do not fuse when joined. SQL Server binds the parameters by
        ' position to the CLR method after EXTERNAL NAME, so order and types must match its
        ' signature. This list has 7 parameters, and @Ritorno is the only OUTPUT one. WITH EXECUTE
        ' AS OWNER runs the body under the owner's security context instead of the caller's.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDArea [uniqueidentifier]," & _
            "   @SIDSito [uniqueidentifier]," & _
            "   @SIDBuilding [uniqueidentifier]," & _
            "   @SIDPiano [uniqueidentifier]," & _
            "   @DescrizionePiano [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim strScriptInCaricamento As String
        ' The leading space keeps this text apart from anything it is appended to. The result is
        ' one statement: CREATE PROCEDURE [dbo].[SPPianoCreaOModifica] @Ritorno [int] OUTPUT, ...
        ' EXTERNAL NAME [...].[SPPianoCreaOModifica].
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
        ' This text is identical to the 2.5.9 list, so the 3.0.0 script creates the same
        ' 7-parameter procedure. A change meant from 3.0.0 onward belongs here, not in the 2.5.9
        ' function, which keeps describing the older shape.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDArea [uniqueidentifier]," & _
            "   @SIDSito [uniqueidentifier]," & _
            "   @SIDBuilding [uniqueidentifier]," & _
            "   @SIDPiano [uniqueidentifier]," & _
            "   @DescrizionePiano [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim strScriptInCaricamento As String
        ' The header is the same in every version and only the parameter function called changes,
        ' so editing a later list leaves this version's script untouched.
        strScriptInCaricamento = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

        Return strScriptInCaricamento
    End Function


    '******************************************************************
    '******************************************************************
    '******************************************************************
    '******************************************************************
    'VERSIONE 3.0.3
    '******************************************************************
    '******************************************************************
    '******************************************************************
    '******************************************************************

    'restituisce la stringa dei parametri cosi` come era fino a questo service pack
    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        ' @StringaErrore is inserted second, right after @Ritorno, which shifts every input
        ' parameter one position to the right (8 in total). The CLR method for this shape needs a
        ' by-reference string argument in that slot, and callers that pass arguments by position
        ' must shift theirs too.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDArea [uniqueidentifier]," & _
            "   @SIDSito [uniqueidentifier]," & _
            "   @SIDBuilding [uniqueidentifier]," & _
            "   @SIDPiano [uniqueidentifier]," & _
            "   @DescrizionePiano [nvarchar](4000)" & _
            " WITH EXECUTE AS OWNER" & _
            " AS" & _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    'lo script di creazione fino a questo SP
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim strScriptInCaricamento As String
        ' Builds the 3.0.3 statement from the 8-parameter list above.
        strScriptInCaricamento = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()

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
        ' Adds @SwTestaDirittiEsecuzione as a bit in third place, giving 9 parameters: the two
        ' OUTPUT values, then the flag, then the five identifiers, then the nvarchar(4000)
        ' description.
        Return _
            "   @Ritorno [int] OUTPUT," & _
            "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
            "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDArea [uniqueidentifier]," & _
            "   @SIDSito [uniqueidentifier]," & _
            "   @SIDBuilding [uniqueidentifier]," & _
            "   @SIDPiano [uniqueidentifier]," & _
            "   @DescrizionePiano [nvarchar](4000)" & _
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
