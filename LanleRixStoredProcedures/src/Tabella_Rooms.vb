''' <summary>
''' TABELLA Rooms
''' '''LanleRix 2.5.x
''' </summary>
Public Class Tabella_Rooms
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Inizializza un nuovo elemento del database T-SQL che conterrà uno script di aggiornamento da una
    ''' versione precedente del Service Pack per LanleRix 3.5.0
    ''' </summary>
    ''' <param name="VersioneSchema">Versione del Service Pack</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal VersioneSchema As System.Version)
        ' The base constructor runs first and stores the schema version that the default
        ' ScriptServicePack property later receives separately as its argument. It also sizes the
        ' script array from that version's Build number.
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "Rooms"
        ' Creation version 2.5.0 is only stored here. Which script is produced depends on the
        ' version passed to ScriptServicePack, not on this value.
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Restituisce le istruzioni da eseguire per attribuire gli opportuni permessi all'utente
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            ' Grants are emitted as two statements on separate carriage-return-separated lines.
            ' View definition goes to the Public role and select goes to three LanleRix roles, all
            ' named through FunzioniComuni35.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & ControlChars.Cr
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
            Return Script
        End Get
    End Property


    ''' <summary>
    ''' The column list is tab-separated on a single line and appended straight after "CREATE TABLE
    ''' dbo.Rooms". The six identifier columns mirror the hierarchy up to room, followed by a
    ''' 100-character description and the modification audit columns.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim Script As String

        Script = " ("
        Script = Script & "" & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[SIDArea] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[SIDSito] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[SIDBuilding] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[SIDPiano] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[SIDRoom] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[DescrizioneRoom] [char](100) NOT NULL,"
        Script = Script & "" & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script = Script & "" & vbTab & "[DataModifica] [datetime] NOT NULL"
        Script = Script & " ) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' The six-column clustered key is the Piani key plus SIDRoom, so for a given floor the rows of
    ''' its rooms sort together. The constraint name is derived from NomeOggetto, giving PK_Rooms.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim Script As String

        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script = Script & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script = Script & "  ("
        Script = Script & "  [SIDOrganizzazione] ASC,"
        Script = Script & "  [SIDArea] ASC,"
        Script = Script & "  [SIDSito] ASC,"
        Script = Script & "  [SIDBuilding] ASC,"
        Script = Script & "  [SIDPiano] ASC,"
        Script = Script & "  [SIDRoom] ASC"
        Script = Script & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' ScriptServicePack reaches this override for schema versions 2.5.1 to 3.5.1 through the base
    ''' chain of version methods. Each generated script therefore reports "Versione 2.5.9" in its
    ''' PRINT messages, whatever schema version was requested.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()

        Dim VersioneScript As New System.Version(2, 5, 9)
        Dim ColonneScript As String = ScriptCreazioneColonne_2_5_9()
        Dim ConstraintScript As String = ScriptAggiuntaConstraint_2_5_9()
        Dim Script As String

        Script = "  BEGIN TRANSACTION"
        ' The lookup upper-cases both sides, so "ROOMS" matches however the table name is cased.
        ' It checks sys.objects by name only, so a same-named object of another type or schema
        ' also skips creation.
        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper() & "')"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Versione " & VersioneScript.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' When the table is missing, the CREATE TABLE is followed directly by the ALTER TABLE that
        ' adds PK_Rooms. When it exists, the ELSE branch only prints a no-change message and
        ' leaves columns and key as they are.
        Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ColonneScript & ConstraintScript
        Script = Script & "     END"
        Script = Script & "   ELSE"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Versione " & VersioneScript.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script = Script & "     END"
        Script = Script & " COMMIT"

        Return Script
    End Function

End Class
