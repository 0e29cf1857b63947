''' <summary>
''' Generates the T-SQL that creates a nineteen-column table for version 3.5.0 and grants read
''' access to it. ScriptServicePack_3_5_0 takes the column list and the key text from the two
''' builders and joins them into one transaction. That transaction creates the table and its
''' six-column clustered key only when no object of that name exists, and otherwise only prints a
''' message. ScriptGrant is produced separately and reads the same object name, which the
''' constructor stores in the base class before any script is built.
''' </summary>
Public Class Tabella_ConfigurazioneMailModelliMessaggio
       Inherits ElementoDatabaseGenerico

       Public Sub New(ByVal VersioneSchema As Version)
           MyBase.New(VersioneSchema)

           MyBase.TipoOggetto_inherited = TipoOggetto.TABELLA
           MyBase.NomeOggetto_inherited = "ConfigurazioneMailModelliMessaggio"
           MyBase.VersioneDiCreazione_inherited = New Version(3, 5, 0)

       End Sub


       Public Overrides ReadOnly Property ScriptGrant() As String
           Get
               Dim Script As String

               ' The two grant statements are separated only by vbCr; view definition goes to
               ' FunzioniComuni35.UtentiPublic and select only to
               ' FunzioniComuni35.SupervisoriLanleRix, so no other principal gets read access from
               ' this property.
               Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               Script += "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

               Return Script
           End Get
       End Property

       ''' <summary>
       ''' Returns only the parenthesised column list, starting with a space so it can follow CREATE
       ''' TABLE dbo.&lt;name&gt; directly; every column is NOT NULL and no defaults are declared,
       ''' so each insert must supply all nineteen values.
       ''' </summary>
       Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

           Dim Script As String
           Script = " ("
           Script += "  [TipoEvento] [tinyint] NOT NULL,"
           Script += "  [TipoInvio] [tinyint] NOT NULL,"
           Script += "  [TipoOggetto] [tinyint] NOT NULL,"
           Script += "  [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
           Script += "  [SIDFornitore] [uniqueidentifier] NOT NULL,"
           Script += "  [SIDContratto] [uniqueidentifier] NOT NULL,"
           Script += "  [SwDisattivato] [bit] NOT NULL,"
           Script += "  [SwSovrascriviInferiori] [bit] NOT NULL,"
           Script += "  [SwNonInviare] [bit] NOT NULL,"
           Script += "  [InviaComeHTML] [bit] NOT NULL,"
           Script += "  [IndirizzoTO] [nvarchar](max) NOT NULL,"
           Script += "  [IndirizzoCC] [nvarchar](max) NOT NULL,"
           Script += "  [IndirizzoCCN] [nvarchar](max) NOT NULL,"
           Script += "  [TestoFallBackOggetto] [nvarchar](max) NOT NULL,"
           Script += "  [TestoFallBackCorpo] [nvarchar](max) NOT NULL,"
           ' Fixed-length nchar pads shorter values with spaces to 20 and 30 characters.
           Script += "  [StringaFallBackFormatoNumerico] [nchar](20) NOT NULL,"
           Script += "  [StringaFallBackFormatoData] [nchar](30) NOT NULL,"
           Script += "  [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
           Script += "  [DataModifica] [datetime] NOT NULL"
           Script += "	) ON [PRIMARY]"

           Return Script
       End Function


       ''' <summary>
       ''' The key covers the three tinyint codes plus the three identifiers, so there is one row
       ''' per combination; with IGNORE_DUP_KEY OFF a duplicate insert raises an error instead of
       ''' being skipped.
       ''' </summary>
       Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
           Dim Script As String

           Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
           Script += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
           Script += "  ("
           Script += "  [TipoEvento] ASC,"
           Script += "  [TipoInvio] ASC,"
           Script += "  [TipoOggetto] ASC,"
           Script += "  [SIDOrganizzazione] ASC,"
           Script += "  [SIDFornitore] ASC,"
           Script += "  [SIDContratto] ASC"
           Script += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

           Return Script
       End Function

       Public Overrides Function ScriptServicePack_3_5_0() As String
           MyBase.ScriptServicePack_3_5_0()

           Dim VersioneCorrente As New Version(3, 5, 0)
           Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_5_0()
           Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()

           Dim Script As String
           Script = "  BEGIN TRANSACTION"
           ' Matches any object with this name, whatever its schema or type, by comparing
           ' upper-cased names, so an existing object of any casing sends execution to the ELSE
           ' branch and is left unchanged.
           Script += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
           Script += "     BEGIN"
           Script += "       PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & NomeOggetto & "'"
           ' The CREATE TABLE and the ALTER TABLE that adds the key sit in the same branch of the
           ' same transaction.
           Script += "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint
           Script += "     END"
           Script += "   ELSE"
           Script += "     BEGIN"
           Script += "       PRINT 'Versione " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
           Script += "     END"
           Script += " COMMIT"

           Return Script
       End Function
   End Class
