''' <summary>
''' TABELLA Piani
''' '''LanleRix 2.5.x
''' </summary>
Public Class Tabella_Piani
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Inizializza un nuovo elemento del database T-SQL che conterrà uno script di aggiornamento da una
    ''' versione precedente del Service Pack per LanleRix 3.5.0
    ''' </summary>
    ''' <param name="VersioneSchema">Versione del Service Pack</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal VersioneSchema As System.Version)
        ' MyBase.New must run first: it records the schema version and sizes the inherited script
        ' array before the type, name and creation version are set on top.
        MyBase.New(VersioneSchema)

        ' As a TABELLA, the inherited ScriptEliminazione yields a DROP TABLE guarded by a
        ' sys.objects check on type 'U'.
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "Piani"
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

            ' Public gets only view definition, while select goes to the supervisor, operator and
            ' call-center roles named in FunzioniComuni35. The two statements are separated by one
            ' carriage return.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & ControlChars.Cr
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
            Return Script
        End Get
    End Property


    ''' <summary>
    ''' Unlike Buildings and Rooms, columns here are separated by single spaces instead of tabs, and
    ''' the text still has no line breaks. It must begin with " (" because it is appended right
    ''' after the table name in CREATE TABLE.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim Script As String

        Script = " ("
        Script = Script & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script = Script & " [SIDArea] [uniqueidentifier] NOT NULL,"
        Script = Script & " [SIDSito] [uniqueidentifier] NOT NULL,"
        Script = Script & " [SIDBuilding] [uniqueidentifier] NOT NULL,"
        Script = Script & " [SIDPiano] [uniqueidentifier] NOT NULL,"
        Script = Script & " [DescrizionePiano] [char](100) NOT NULL,"
        Script = Script & " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script = Script & " [DataModifica] [datetime] NOT NULL"
        Script = Script & " ) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' The five-column key adds SIDPiano to the Buildings key, so a floor is identified within its
    ''' building, site, area and organization. IGNORE_DUP_KEY = OFF makes a duplicate insert fail
    ''' instead of being silently skipped.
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
        Script = Script & "  [SIDPiano] ASC"
        Script = Script & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' With no later overrides in this class, the base chain makes schema versions 2.5.1 through
    ''' 3.5.1 all return this script. For example, schema 3.0.2 still produces "PRINT 'Versione
    ''' 2.5.9 - Creazione oggetto Piani'" when the table is missing.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()

        Dim VersioneScript As New System.Version(2, 5, 9)
        Dim ColonneScript As String = ScriptCreazioneColonne_2_5_9()
        Dim ConstraintScript As String = ScriptAggiuntaConstraint_2_5_9()
        Dim Script As String

        Script = "  BEGIN TRANSACTION"
        ' The existence test compares upper-cased names, so it finds PIANI whatever the server
        ' collation. Any object of that name in any schema counts as existing.
        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper() & "')"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Versione " & VersioneScript.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' The CREATE TABLE and the following ALTER TABLE ... ADD CONSTRAINT PK_Piani both sit
        ' inside the IF NOT EXISTS block, so the key is built only together with a new table.
        ' Everything runs inside the BEGIN TRANSACTION ... COMMIT pair opened above.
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
