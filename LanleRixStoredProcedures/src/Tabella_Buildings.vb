''' <summary>
''' TABELLA Buildings
''' '''LanleRix 2.5.x
''' </summary>
Public Class Tabella_Buildings
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Inizializza un nuovo elemento del database T-SQL che conterrà uno script di aggiornamento da una
    ''' versione precedente del Service Pack per LanleRix 3.5.0
    ''' </summary>
    ''' <param name="VersioneSchema">Versione del Service Pack</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal VersioneSchema As System.Version)
        ' The base constructor stores the schema version and sizes the inherited per-service-pack
        ' array with Build as its upper bound, so schema 3.5.1 gives slots 0 and 1. Passing
        ' Nothing throws there, when Build is read.
        MyBase.New(VersioneSchema)

        ' TABELLA makes the inherited ScriptEliminazione build an IF EXISTS ... DROP TABLE
        ' [dbo].[Buildings] statement filtered on sys.objects type 'U'.
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "Buildings"
        ' The deletion version is not set here and stays 0.0.0, which SwOggettoEliminato reads as
        ' not deleted.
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

            ' The two grant statements are joined by a single carriage return. FunzioniComuni35
            ' supplies the role names, and each is wrapped in square brackets.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & ControlChars.Cr
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
            Return Script
        End Get
    End Property


    ''' <summary>
    ''' The result is pasted directly after "CREATE TABLE dbo.Buildings", so it carries its own
    ''' opening parenthesis and closing filegroup clause. Columns are separated only by tabs, with
    ''' no line breaks, and the last column has no trailing comma.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim Script As String

        Script = " ("
        Script = Script & "" & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[SIDArea] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[SIDSito] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[SIDBuilding] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[DescrizioneBuilding] [char](100) NOT NULL,"
        Script = Script & "" & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script = Script & "" & vbTab & "[DataModifica] [datetime] NOT NULL"
        Script = Script & " ) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' The clustered primary key follows the hierarchy organization, area, site, building, so rows
    ''' of the same site sort next to each other. Piani and Rooms extend this key with one extra
    ''' column each.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim Script As String

        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script = Script & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script = Script & "  ("
        Script = Script & "  [SIDOrganizzazione] ASC,"
        Script = Script & "  [SIDArea] ASC,"
        Script = Script & "  [SIDSito] ASC,"
        Script = Script & "  [SIDBuilding] ASC"
        Script = Script & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' The base methods for 3.0.0 through 3.5.1 each call the previous version and end at this
    ''' override. So the default ScriptServicePack property returns this script for every schema
    ''' version from 2.5.1 to 3.5.1, always printing "Versione 2.5.9". Schema 2.5.0 falls into the
    ''' Else branch and gets an empty string.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()

        Dim VersioneScript As New System.Version(2, 5, 9)
        Dim ColonneScript As String = ScriptCreazioneColonne_2_5_9()
        Dim ConstraintScript As String = ScriptAggiuntaConstraint_2_5_9()
        Dim Script As String

        Script = "  BEGIN TRANSACTION"
        ' upper() on both sides makes the name test case-insensitive. It matches any row named
        ' Buildings in sys.objects, whatever its type or schema. If one exists, only the ELSE
        ' message runs and nothing is altered.
        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper() & "')"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Versione " & VersioneScript.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' Only a space separates the ALTER TABLE from the CREATE TABLE, and T-SQL runs them as two
        ' statements in the same BEGIN block. The primary key is therefore added only when the
        ' table has just been created, so running the script again does not try to add
        ' PK_Buildings twice.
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
