''' <summary>
''' Generates SQL Server scripts and grants for the StoricoChiamateDocumenti table across schema
''' versions 2.5.9, 3.0.0 and 3.5.0. Each version pairs a column-list builder with a primary-key
''' builder, and a ScriptServicePack method joins them into a transactional script that creates the
''' table when no object of that name exists. In 2.5.9 an existing table is left alone. In 3.5.0 it
''' is rebuilt through a Tmp_ copy that adds SIDTipoChiamata, then dropped, renamed and given its
''' wider key.
''' </summary>
Public Class Tabella_StoricoChiamateDocumenti
  Inherits ElementoDatabaseGenerico

  ''' <summary>
  ''' Fills the inherited kind, name and creation version (2.5.0) read by the script builders; the
  ''' schema version goes to the base constructor.
  ''' </summary>
  Public Sub New(VersioneSchema As System.Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "StoricoChiamateDocumenti"
    VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
  End Sub


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            ' View definition goes to the public-users role, and SELECT goes only to the
            ' supervisor and call-center roles; a carriage return separates the two statements.
            Dim ris As String = "grant view definition on [dbo].[" & NomeOggetto & _
                "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ris &= "grant select on [dbo].[" & NomeOggetto & "] to " & _
                        "[" & LanleRix.StoredProcedures.FunzioniComuni35.SupervisoriLanleRix & "], " & _
                        "[" & LanleRix.StoredProcedures.FunzioniComuni35.CallCenterLanleRix & "]"
            Return ris
        End Get
    End Property

    ''' <summary>
    ''' In the 2.5.9 layout, documents are stored as image and the name carries an explicit
    ''' Latin1_General_CI_AS collation. The string starts with the parenthesis so it can follow
    ''' CREATE TABLE dbo.&lt;name&gt;.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Return _
    " (" & _
    "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
    "	[AnnoRiferimento] [smallint] NOT NULL," & _
    "	[NumeroChiamata] [int] NOT NULL," & _
    "	[SIDDocumento] [uniqueidentifier] NOT NULL," & _
    "	[NomeDocumento] [char](255) COLLATE Latin1_General_CI_AS NOT NULL," & _
    "	[IsLink] [bit] NOT NULL," & _
    "	[ImageDocumento] [image] NOT NULL," & _
    "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
    "	[DataModifica] [datetime] NOT NULL" & _
    " ) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' The clustered key over organization, year, call number and document allows each document
    ''' only once per call.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Return _
    " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
    "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
    "  (" & _
    "	  [SIDOrganizzazione] ASC," & _
    "	  [AnnoRiferimento] ASC," & _
    "	  [NumeroChiamata] ASC," & _
    "	  [SIDDocumento] ASC" & _
    "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Creates the table and key in one transaction when no object matches the upper-cased name;
    ''' otherwise it just prints that nothing changed.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()
        Dim Versione As New System.Version(2, 5, 9)

        Dim ScriptCreaColonne As String = ScriptCreazioneColonne_2_5_9()

        Dim ScriptAggConstraint As String = ScriptAggiuntaConstraint_2_5_9()

        Dim Ris As String

        Ris = "  BEGIN TRANSACTION"
        Ris &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        Ris &= "     BEGIN"
        Ris &= "       PRINT 'Versione " & Versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Ris &= "       CREATE TABLE dbo." & NomeOggetto & ScriptCreaColonne & ScriptAggConstraint
        Ris &= "     END"
        Ris &= "   ELSE"
        Ris &= "     BEGIN"
        Ris &= "       PRINT 'Versione " & Versione.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Ris &= "     END"
        Ris &= " COMMIT"

        Return Ris

    End Function

    ''' <summary>
    ''' The columns are the same as 2.5.9, except that ImageDocumento becomes varbinary(MAX) and the
    ''' name loses its explicit collation.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Return _
    " (" & _
    "	[SIDOrganizzazione][uniqueidentifier] NOT NULL," & _
    "	[AnnoRiferimento][smallint] NOT NULL," & _
    "	[NumeroChiamata][int] NOT NULL," & _
    "	[SIDDocumento][uniqueidentifier] NOT NULL," & _
    "	[NomeDocumento][char](255) NOT NULL," & _
    "	[IsLink][bit] NOT NULL," & _
    "	[ImageDocumento][varbinary](MAX) NOT NULL," & _
    "	[SIDOperatoreModifica][varbinary](85) NOT NULL," & _
    "	[DataModifica][datetime] NOT NULL" & _
    "	) ON [PRIMARY]"
    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Return _
    " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
    "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
    "  (" & _
    "  [SIDOrganizzazione] ASC," & _
    "  [AnnoRiferimento] ASC," & _
    "  [NumeroChiamata] ASC," & _
    "  [SIDDocumento] ASC" & _
    "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' Adds SIDTipoChiamata after SIDOrganizzazione. It is NOT NULL, so the upgrade copy must
    ''' supply a value for it.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Return _
    " (" & _
    "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
    "	[SIDTipoChiamata] [uniqueidentifier] NOT NULL," & _
    "	[AnnoRiferimento] [smallint] NOT NULL," & _
    "	[NumeroChiamata] [int] NOT NULL," & _
    "	[SIDDocumento] [uniqueidentifier] NOT NULL," & _
    "	[NomeDocumento] [char](255) NOT NULL," & _
    "	[IsLink] [bit] NOT NULL," & _
    "	[ImageDocumento] [varbinary](MAX) NOT NULL," & _
    "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
    "	[DataModifica] [datetime] NOT NULL" & _
    "	) ON [PRIMARY]"
    End Function

    ''' <summary>
    ''' SIDTipoChiamata enters the key in second position. All copied rows get the same value for
    ''' it, so their old four-column uniqueness carries over and adding the key after the copy
    ''' succeeds.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Return _
    " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
    "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
    "  (" & _
    "  [SIDOrganizzazione] ASC," & _
    "  [SIDTipoChiamata] ASC," & _
    "  [AnnoRiferimento] ASC," & _
    "  [NumeroChiamata] ASC," & _
    "  [SIDDocumento] ASC" & _
    "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    End Function
    ''' <summary>
    ''' With XACT_ABORT ON, a run-time error rolls back everything. An existing table is copied into
    ''' Tmp_&lt;name&gt;, dropped and renamed back, and only then keyed, since PK_&lt;name&gt;
    ''' cannot exist on two tables at once.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()
        Dim Versione As New System.Version(3, 5, 0)

        Dim ScriptCreaColonne As String = ScriptCreazioneColonne_3_5_0()

        Dim ScriptAggConstraint As String = ScriptAggiuntaConstraint_3_5_0()

        Dim Ris As String

        Ris = "  SET XACT_ABORT ON"
        Ris &= "  BEGIN TRANSACTION"
        Ris &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Ris &= "     BEGIN"
        Ris &= "       PRINT 'Version " & Versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Ris &= "       CREATE TABLE dbo." & NomeOggetto & ScriptCreaColonne
        Ris &= "       " & ScriptAggConstraint
        Ris &= "     END"
        Ris &= "   ELSE"
        Ris &= "     BEGIN"
        Ris &= "       PRINT 'Version " & Versione.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
        Ris &= "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ScriptCreaColonne
        ' An empty old table skips only the copy; the drop, rename and key still run.
        Ris &= "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
        Ris &= "	        BEGIN"
        ' Running through EXEC compiles the INSERT only when it is reached. The doubled quotes
        ' become single quotes, so each old row gets the fixed GUID literal as SIDTipoChiamata.
        Ris &= "           EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata,"
        Ris &= "                   SIDDocumento, NomeDocumento, IsLink, ImageDocumento, SIDOperatoreModifica, DataModifica)"
        Ris &= "                   SELECT SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', AnnoRiferimento, NumeroChiamata,"
        Ris &= "                     SIDDocumento, NomeDocumento, IsLink, ImageDocumento, SIDOperatoreModifica, DataModifica"
        ' The exclusive table lock lasts until COMMIT, so old rows cannot change between the copy
        ' and the DROP.
        Ris &= "                     FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
        Ris &= "         END"
        Ris &= "       DROP TABLE dbo." & NomeOggetto
        Ris &= "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
        Ris &= "       " & ScriptAggConstraint
        Ris &= "     END"
        Ris &= " COMMIT"

        Return Ris

    End Function

End Class
