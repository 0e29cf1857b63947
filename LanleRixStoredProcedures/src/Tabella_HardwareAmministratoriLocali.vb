''' <summary>
''' Describes the HardwareAmministratoriLocali table to its base class and produces the T-SQL that
''' creates it. The constructor records the object type, the name and the creation version 3.5.0,
''' and ScriptGrant supplies the permission statements. ScriptServicePack_3_5_0 asks the two 3.5.0
''' builders for the column list and the primary-key statement. It then wraps them in a transaction
''' that creates the table only when no object of that name is found. The overrides return strings
''' for a caller to run.
''' </summary>
Public Class Tabella_HardwareAmministratoriLocali
    Inherits ElementoDatabaseGenerico


#Region " Inherited "

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        ' These assignments come after MyBase.New, so they set the inherited type, name and
        ' creation version on top of whatever the base constructor did.
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "HardwareAmministratoriLocali"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            ' Two GRANT statements are joined by a carriage return. View definition goes to the
            ' public-users principal, and select goes to the supervisors principal alone. Unlike
            ' the other tables here, no operator or call-center principal gets select on this
            ' table.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return Script
        End Get
    End Property

#End Region


#Region " Overrides "

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim TestoQuery As String
        ' The text starts with " (" so it can follow "CREATE TABLE dbo.<name>" directly. Note and
        ' the approval and block columns accept NULL, so a row can be stored before anyone
        ' approves it. nchar columns are fixed length and pad shorter values with spaces.
        TestoQuery = " (" & _
                     "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
                     "	[SIDHardware] [uniqueidentifier] NOT NULL," & _
                     "	[NomeDominio] [nchar](15) NOT NULL," & _
                     "	[NomeUtente] [nchar](20) NOT NULL," & _
                     "	[AggiornamentoAutomatico] [bit] NOT NULL," & _
                     "	[Note] [nvarchar](max)," & _
                     "	[SIDOperatoreApprovazione] [varbinary](85)," & _
                     "	[DataApprovazione] [datetime]," & _
                     "	[DataScadenzaApprovazione] [datetime]," & _
                     "	[SIDOperatoreBloccoApprovazione] [varbinary](85)," & _
                     "	[DataBloccoApprovazione] [datetime]," & _
                     "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
                     "	[DataModifica] [datetime] NOT NULL" & _
                     "	) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim TestoQuery As String
        ' The clustered key spans organization, hardware, domain and user, so each combination is
        ' stored once. With IGNORE_DUP_KEY = OFF, an insert that repeats all four values raises an
        ' error instead of being silently dropped.
        TestoQuery = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
                     "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
                     "  (" & _
                     "	  [SIDOrganizzazione] ASC," & _
                     "	  [SIDHardware] ASC," & _
                     "		[NomeDominio] ASC," & _
                     "		[NomeUtente] ASC" & _
                     "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        Return TestoQuery
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        'lancio la finzione della classe base
        MyBase.ScriptServicePack_3_5_0()
        ' The base method runs first. The string returned below is built only from this class's
        ' own column and constraint texts. VersioneInsert serves only to label the PRINT messages.
        Dim VersioneInsert As New System.Version(3, 5, 0)
        Dim TestoQueryColonne As String
        Dim TestoQueryConstraint As String
        TestoQueryColonne = ScriptCreazioneColonne_3_5_0()
        TestoQueryConstraint = ScriptAggiuntaConstraint_3_5_0()
        Dim TestoQuery As String
        TestoQuery = "  BEGIN TRANSACTION"
        ' The fragments are concatenated without line breaks, so each one keeps a leading space.
        ' Both sides are upper-cased, so "HARDWAREAMMINISTRATORILOCALI" is compared with
        ' upper(name) and case does not matter. The lookup matches on name alone, so any existing
        ' object with this name, whatever its type or schema, leads to the ELSE branch.
        TestoQuery = TestoQuery & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        TestoQuery = TestoQuery & "     BEGIN"
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        ' This expands to "CREATE TABLE dbo.HardwareAmministratoriLocali (...) ON [PRIMARY]",
        ' followed straight away by the ALTER TABLE that adds PK_HardwareAmministratoriLocali.
        ' Table and key are therefore created inside the same transaction.
        TestoQuery = TestoQuery & "       CREATE TABLE dbo." & NomeOggetto & TestoQueryColonne & TestoQueryConstraint
        TestoQuery = TestoQuery & "     END"
        ' When the table already exists, the script only prints a message. Existing columns are
        ' neither compared nor altered, so running the script again changes nothing.
        TestoQuery = TestoQuery & "   ELSE"
        TestoQuery = TestoQuery & "     BEGIN"
        TestoQuery = TestoQuery & "       PRINT 'Versione " & VersioneInsert.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        TestoQuery = TestoQuery & "     END"
        TestoQuery = TestoQuery & " COMMIT"
        Return TestoQuery
    End Function

#End Region

End Class
