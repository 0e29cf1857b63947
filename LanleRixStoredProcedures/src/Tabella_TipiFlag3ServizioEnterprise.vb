''' <summary>
''' Builds a table of flag entries per organisation across two schema versions. At 3.0.2, the batch
''' creates the table, adds its two-column key and seeds one row per organisation with a fixed SID
''' and a description from the project resources. At 3.5.0 a SwDisabled bit column is added. A new
''' table gets it directly, while an existing one is rebuilt through a Tmp_ copy that is filled,
''' then renamed and re-keyed after the old table is dropped, all in one transaction under SET
''' XACT_ABORT ON.
''' </summary>
Public Class Tabella_TipiFlag3ServizioEnterprise
  Inherits ElementoDatabaseGenerico


#Region " Risorse per la localizzazione "


#End Region


#Region " Costruttori e distruttori "

  ''' <summary>
  ''' Sets the kind, the name and 3.0.2 as the creation version; both service packs below read the
  ''' name through NomeOggetto.
  ''' </summary>
  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "TipiFlag3ServizioEnterprise"

    VersioneDiCreazione_inherited = New Version("3.0.2")
  End Sub

#End Region


#Region " Proprietà pubbliche "

  ''' <summary>
  ''' Grants only view definition and select, to the same principals as the other tables, separated
  ''' by vbCr.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim Script As String

      Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
      Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to " & _
                         "[" & FunzioniComuni35.SupervisoriLanleRix & "], " & _
                         "[" & FunzioniComuni35.OperatoriLanleRix & "], " & _
                         "[" & FunzioniComuni35.CallCenterLanleRix & "]"

      Return Script
    End Get
  End Property

#End Region


#Region " Metodi pubblici "

  ''' <summary>
  ''' The 3.0.2 shape has no SwDisabled column, and char(100) pads descriptions with spaces.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_0_2() As String

    Return " (" & _
              "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
              "	[SIDFlag3ServizioEnterprise] [uniqueidentifier] NOT NULL," & _
              "	[DescrizioneFlag3ServizioEnterprise] [char](100) NOT NULL," & _
              "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
              "	[DataModifica] [datetime] NOT NULL" & _
           "	) ON [PRIMARY]"

  End Function


  ''' <summary>
  ''' With the key (SIDOrganizzazione, SIDFlag3ServizioEnterprise), the same flag SID can appear
  ''' once per organisation, which the seeding loop below relies on.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String

    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDFlag3ServizioEnterprise] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

  End Function

  Public Overrides Function ScriptServicePack_3_0_2() As String
    Dim Corpo As String
    Dim Versione As Version = New Version("3.0.2")


    MyBase.ScriptServicePack_3_0_2()


    ' Crea le colonne
    Dim ColonneTabella As String = ScriptCreazioneColonne_3_0_2()


    ' Crea le costraint
    Dim CostraintTabella As String = ScriptAggiuntaConstraint_3_0_2()


    ' Crea l'oggetto
    Corpo = "  BEGIN TRANSACTION"
    Corpo = Corpo & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
    Corpo = Corpo & "     BEGIN"
    Corpo = Corpo & "       PRINT 'Version " & Versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    Corpo = Corpo & "       CREATE TABLE dbo." & NomeOggetto & ColonneTabella
    Corpo = Corpo & "       " & CostraintTabella
    ' The seeding runs as a nested batch through EXEC, so every single quote inside it is doubled.
    Corpo = Corpo & "       EXEC('"
    Corpo = Corpo & "         DECLARE @SIDOrganizzazione uniqueidentifier"
    ' Walks Organizzazioni one row at a time. With three organisations the loop inserts three
    ' rows; with none, @@FETCH_STATUS is nonzero at once and the table stays empty.
    Corpo = Corpo & "         DECLARE Cursore CURSOR FOR SELECT SIDOrganizzazione FROM Organizzazioni FOR READ ONLY"
    Corpo = Corpo & "         OPEN Cursore"
    Corpo = Corpo & "         FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
    Corpo = Corpo & "         WHILE @@FETCH_STATUS = 0"
    Corpo = Corpo & "           BEGIN"
    Corpo = Corpo & "             INSERT INTO " & NomeOggetto & " (SIDOrganizzazione, SIDFlag3ServizioEnterprise, DescrizioneFlag3ServizioEnterprise, SIDOperatoreModifica, DataModifica)"
    ' Every row gets the same fixed SID and the resource description, so uniqueness rests on the
    ' organisation. suser_sid() and getdate() fill the audit columns at run time.
    Corpo = Corpo & "               VALUES(@SIDOrganizzazione, ''00000000-0000-0000-0000-000000000001'', ''" + My.Resources.Flag_Postazione_predefinito + "'', suser_sid(), getdate())"
    Corpo = Corpo & "             FETCH NEXT FROM Cursore INTO @SIDOrganizzazione"
    Corpo = Corpo & "           END"
    Corpo = Corpo & "         CLOSE Cursore"
    Corpo = Corpo & "         DEALLOCATE Cursore"
    Corpo = Corpo & "         ')"
    Corpo = Corpo & "     END"
    ' An existing table is not re-seeded at 3.0.2.
    Corpo = Corpo & "   ELSE"
    Corpo = Corpo & "     BEGIN"
    Corpo = Corpo & "       PRINT 'Version " & Versione.ToString & " - Aggiornamento oggetto " & _
                      NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    Corpo = Corpo & "     END"
    Corpo = Corpo & " COMMIT"


    Return Corpo

  End Function

  ''' <summary>
  ''' 3.5.0 adds SwDisabled bit NOT NULL. Since the column has no default, the copy below must
  ''' supply a value for it.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Return " (" & _
           "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
           "	[SIDFlag3ServizioEnterprise] [uniqueidentifier] NOT NULL," & _
           "	[DescrizioneFlag3ServizioEnterprise] [char](100) NOT NULL," & _
           "	[SwDisabled] [bit] NOT NULL," & _
           "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
           "	[DataModifica] [datetime] NOT NULL" & _
        "	) ON [PRIMARY]"

  End Function


  ''' <summary>
  ''' Same two-column key as 3.0.2; in the rebuild branch it is recreated on the renamed table
  ''' rather than carried over.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDFlag3ServizioEnterprise] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

  End Function


  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim Corpo As String
    Dim Versione As Version = New Version("3.5.0")


    MyBase.ScriptServicePack_3_5_0()


    ' Crea le colonne
    Dim ColonneTabella As String = ScriptCreazioneColonne_3_5_0()


    ' Crea le costraint
    Dim CostraintTabella As String = ScriptAggiuntaConstraint_3_5_0()


    ' Crea l'oggetto
    Corpo = "  SET XACT_ABORT ON"
    Corpo = Corpo & "  BEGIN TRANSACTION"
    Corpo = Corpo & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
    Corpo = Corpo & "     BEGIN"
    Corpo = Corpo & "       PRINT 'Version " & Versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    Corpo = Corpo & "       CREATE TABLE dbo." & NomeOggetto & ColonneTabella
    Corpo = Corpo & "       " & CostraintTabella
    Corpo = Corpo & "     END"
    Corpo = Corpo & "   ELSE"
    Corpo = Corpo & "     BEGIN"
    Corpo = Corpo & "       PRINT 'Version " & Versione.ToString & " - Aggiornamento oggetto " & NomeOggetto & "'"
    ' The new shape is built first under a Tmp_ name, so the old rows can be copied before the
    ' original is dropped.
    Corpo = Corpo & "       CREATE TABLE dbo.Tmp_" & NomeOggetto & ColonneTabella
    ' The copy runs only when the old table has rows, and TABLOCKX with HOLDLOCK keeps an
    ' exclusive lock on it until COMMIT. Every copied row gets SwDisabled = 0, whatever the old
    ' table held.
    Corpo = Corpo & "       IF EXISTS(SELECT * FROM dbo." & NomeOggetto & ")"
    Corpo = Corpo & "         EXEC('INSERT INTO dbo.Tmp_" & NomeOggetto & " (SIDOrganizzazione, SIDFlag3ServizioEnterprise,"
    Corpo = Corpo & "                 DescrizioneFlag3ServizioEnterprise, SwDisabled, SIDOperatoreModifica, DataModifica)"
    Corpo = Corpo & "                 SELECT SIDOrganizzazione, SIDFlag3ServizioEnterprise,"
    Corpo = Corpo & "                   DescrizioneFlag3ServizioEnterprise, 0, SIDOperatoreModifica, DataModifica"
    Corpo = Corpo & "               FROM dbo." & NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    ' Dropping first also frees the name PK_<name>, which the constraint script reuses; sp_rename
    ' then gives the copy the original name.
    Corpo = Corpo & "       DROP TABLE dbo." & NomeOggetto
    Corpo = Corpo & "       EXECUTE sp_rename N'dbo.Tmp_" & NomeOggetto & "', N'" & NomeOggetto & "', 'OBJECT' "
    ' The key is added last because its ALTER TABLE targets dbo.<name>, which exists again only
    ' after the rename.
    Corpo = Corpo & "       " & CostraintTabella
    Corpo = Corpo & "     END"
    Corpo = Corpo & " COMMIT"


    Return Corpo

  End Function

#End Region

End Class
