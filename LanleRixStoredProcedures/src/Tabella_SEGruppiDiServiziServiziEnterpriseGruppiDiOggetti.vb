''' <summary>
''' Describes one table to the schema builder. The constructor sets its kind, name and creation
''' version, and ScriptGrant returns its permissions. For versions 3.0.2 and 3.5.0, the column and
''' constraint builders feed ScriptServicePack, which wraps them in one transactional T-SQL batch.
''' That batch creates the table with a four-column clustered primary key only when no object of
''' that name exists; otherwise it just prints that nothing changed.
''' </summary>
Public Class Tabella_SEGruppiDiServiziServiziEnterpriseGruppiDiOggetti
  Inherits ElementoDatabaseGenerico


#Region " Risorse per la localizzazione "


#End Region


#Region " Costruttori e distruttori "

  ''' <summary>
  ''' Sets the object kind, the name used in every generated script, and 3.0.2 as the version in
  ''' which the table first appears.
  ''' </summary>
  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "SEGruppiDiServiziServiziEnterpriseGruppiDiOggetti"

    VersioneDiCreazione_inherited = New Version("3.0.2")
  End Sub

#End Region


#Region " Proprietà pubbliche "

  ''' <summary>
  ''' Grants view definition to the public users principal and select to the supervisor, operator
  ''' and call-center principals; no write rights are granted here.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim Script As String

      ' The two statements are separated by a bare carriage return, and the second has no trailing
      ' separator.
      Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & _
                 FunzioniComuni35.UtentiPublic & "]" & vbCr
      Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & _
                 FunzioniComuni35.SupervisoriLanleRix & "], " & _
               "[" & FunzioniComuni35.OperatoriLanleRix & "], " & _
               "[" & FunzioniComuni35.CallCenterLanleRix & "]"

      Return Script
    End Get
  End Property

#End Region


#Region " Metodi pubblici "

  ''' <summary>
  ''' Column list appended right after CREATE TABLE dbo.&lt;name&gt;. Every column is NOT NULL, and
  ''' char(255) pads shorter descriptions with spaces.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_0_2() As String

    Return " (" & _
              "	[SIDOrganizzazione][uniqueidentifier] NOT NULL," & _
              " [SIDGruppoDiServizi][uniqueidentifier] NOT NULL," & _
              "	[SIDServizioEnterprise][uniqueidentifier] NOT NULL," & _
              " [SIDGruppoDiOggetti][uniqueidentifier] NOT NULL," & _
              " [DescrizioneGruppoDiOggetti][char](255) NOT NULL," & _
              "	[SIDOperatoreModifica][varbinary](85) NOT NULL," & _
              "	[DataModifica][datetime] NOT NULL," & _
              "	[SIDOperatoreCreazione][varbinary](85) NOT NULL," & _
              "	[DataCreazione][datetime] NOT NULL" & _
           "	) ON [PRIMARY]"

  End Function


  ''' <summary>
  ''' Builds a separate ALTER TABLE statement. With IGNORE_DUP_KEY = OFF, inserting a second row
  ''' with the same four key values raises an error, while two rows that differ only in
  ''' SIDGruppoDiOggetti are both kept.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String

    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDGruppoDiServizi] ASC," & _
           "  [SIDServizioEnterprise] ASC," & _
           "  [SIDGruppoDiOggetti] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

  End Function

  Public Overrides Function ScriptServicePack_3_0_2() As String
    Dim Corpo As String
    Dim Versione As Version = New Version("3.0.2")


    ' Runs the base step for this version first; only the text built below is returned.
    MyBase.ScriptServicePack_3_0_2()


    ' Crea le colonne
    Dim ColonneTabella As String = ScriptCreazioneColonne_3_0_2()


    ' Crea le costraint
    Dim CostraintTabella As String = ScriptAggiuntaConstraint_3_0_2()


    ' Crea l'oggetto
    Corpo = "  BEGIN TRANSACTION"
    ' Fragments begin with spaces because Corpo gets no line breaks. The lookup upper-cases both
    ' sides, so it ignores case and matches an object of any kind or schema with that name.
    Corpo = Corpo & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    Corpo = Corpo & "     BEGIN"
    Corpo = Corpo & "       PRINT 'Versione " & Versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    ' The constraint text follows ON [PRIMARY] directly, giving two statements in one block, so
    ' the key is added only after the table exists.
    Corpo = Corpo & "       CREATE TABLE dbo." & NomeOggetto & ColonneTabella & CostraintTabella
    Corpo = Corpo & "     END"
    ' An existing object is left untouched; this branch only prints a message before the commit.
    Corpo = Corpo & "   ELSE"
    Corpo = Corpo & "     BEGIN"
    Corpo = Corpo & "       PRINT 'Versione " & Versione.ToString & " - Aggiornamento oggetto " & _
                      NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    Corpo = Corpo & "     END"
    Corpo = Corpo & " COMMIT"

    Return Corpo

  End Function

  ''' <summary>
  ''' Same columns and types as the 3.0.2 list; only the whitespace between name and type differs,
  ''' which T-SQL ignores.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Return " (" & _
              "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
              " [SIDGruppoDiServizi] [uniqueidentifier] NOT NULL," & _
              "	[SIDServizioEnterprise] [uniqueidentifier] NOT NULL," & _
              " [SIDGruppoDiOggetti] [uniqueidentifier] NOT NULL," & _
              " [DescrizioneGruppoDiOggetti] [char](255) NOT NULL," & _
              "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
              "	[DataModifica] [datetime] NOT NULL," & _
              "	[SIDOperatoreCreazione] [varbinary](85) NOT NULL," & _
              "	[DataCreazione] [datetime] NOT NULL" & _
           "	) ON [PRIMARY]"

  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDGruppoDiServizi] ASC," & _
           "  [SIDServizioEnterprise] ASC," & _
           "  [SIDGruppoDiOggetti] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' Same structure as ScriptServicePack_3_0_2, but with the 3.5.0 builders and messages. Since the
  ''' definition is unchanged, an existing table again only gets the no-change message.
  ''' </summary>
  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim Corpo As String
    Dim Versione As Version = New Version("3.5.0")


    MyBase.ScriptServicePack_3_5_0()


    ' Crea le colonne
    Dim ColonneTabella As String = ScriptCreazioneColonne_3_5_0()


    ' Crea le costraint
    Dim CostraintTabella As String = ScriptAggiuntaConstraint_3_5_0()


    ' Crea l'oggetto
    Corpo = "  BEGIN TRANSACTION"
    Corpo = Corpo & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    Corpo = Corpo & "     BEGIN"
    Corpo = Corpo & "       PRINT 'Versione " & Versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    Corpo = Corpo & "       CREATE TABLE dbo." & NomeOggetto & ColonneTabella & CostraintTabella
    Corpo = Corpo & "     END"
    Corpo = Corpo & "   ELSE"
    Corpo = Corpo & "     BEGIN"
    Corpo = Corpo & "       PRINT 'Versione " & Versione.ToString & " - Aggiornamento oggetto " & _
                      NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    Corpo = Corpo & "     END"
    Corpo = Corpo & " COMMIT"

    Return Corpo

  End Function

#End Region

End Class
