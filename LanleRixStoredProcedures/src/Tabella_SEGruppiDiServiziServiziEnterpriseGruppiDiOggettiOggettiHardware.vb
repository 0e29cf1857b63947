''' <summary>
''' Describes a table that adds a SIDHardware column to the same four SID keys and keeps only
''' creation audit columns. The constructor fixes its kind, its name and 3.0.2 as its creation
''' version. For each version, the matching ScriptServicePack combines the column and constraint
''' builders into a transactional batch. That batch creates the table with a five-column clustered
''' primary key when no object of that name exists, and otherwise only prints a no-change message.
''' The 3.0.2 and 3.5.0 definitions are the same.
''' </summary>
Public Class Tabella_SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware
  Inherits ElementoDatabaseGenerico


#Region " Risorse per la localizzazione "


#End Region


#Region " Costruttori e distruttori "

  ''' <summary>
  ''' The name and kind drive every script below; 3.0.2 marks the first version that contains this
  ''' table.
  ''' </summary>
  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"

    VersioneDiCreazione_inherited = New Version("3.0.2")
  End Sub

#End Region


#Region " Proprietà pubbliche "

  ''' <summary>
  ''' Same grants as the other table classes here: view definition to the public users principal and
  ''' select only to the three operational principals, with vbCr between the two statements.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim Script As String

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
  ''' There are no modification columns here: rows carry only the creation operator and date, and
  ''' every column is NOT NULL.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_0_2() As String

    Return " (" & _
              "	[SIDOrganizzazione][uniqueidentifier] NOT NULL," & _
              " [SIDGruppoDiServizi][uniqueidentifier] NOT NULL," & _
              "	[SIDServizioEnterprise][uniqueidentifier] NOT NULL," & _
              " [SIDGruppoDiOggetti][uniqueidentifier] NOT NULL," & _
              "	[SIDHardware][uniqueidentifier] NOT NULL," & _
              "	[SIDOperatoreCreazione][varbinary](85) NOT NULL," & _
              "	[DataCreazione][datetime] NOT NULL" & _
           "	) ON [PRIMARY]"

  End Function


  ''' <summary>
  ''' The key order is organisation, service group, enterprise service, object group, hardware, so
  ''' rows sharing the first four values sit together in the clustered index. A row repeating all
  ''' five values fails.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_0_2() As String

    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDGruppoDiServizi] ASC," & _
           "  [SIDServizioEnterprise] ASC," & _
           "  [SIDGruppoDiOggetti] ASC," & _
           "  [SIDHardware] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

  End Function

  Public Overrides Function ScriptServicePack_3_0_2() As String
    Dim Corpo As String
    Dim Versione As Version = New Version("3.0.2")


    ' The base step runs first; its result is not part of the returned script.
    MyBase.ScriptServicePack_3_0_2()


    ' Crea le colonne
    Dim ColonneTabella As String = ScriptCreazioneColonne_3_0_2()


    ' Crea le costraint
    Dim CostraintTabella As String = ScriptAggiuntaConstraint_3_0_2()


    ' Crea l'oggetto
    Corpo = "  BEGIN TRANSACTION"
    ' Checks by name, case-insensitively and across all object kinds. A table left from an earlier
    ' run, or any other object with the same name, sends the batch to the ELSE branch.
    Corpo = Corpo & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    Corpo = Corpo & "     BEGIN"
    Corpo = Corpo & "       PRINT 'Versione " & Versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    ' The column list and the ALTER TABLE key statement are concatenated into one block, so the
    ' key is created in the same transaction as the table.
    Corpo = Corpo & "       CREATE TABLE dbo." & NomeOggetto & ColonneTabella & CostraintTabella
    Corpo = Corpo & "     END"
    Corpo = Corpo & "   ELSE"
    Corpo = Corpo & "     BEGIN"
    Corpo = Corpo & "       PRINT 'Versione " & Versione.ToString & " - Aggiornamento oggetto " & _
                      NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    Corpo = Corpo & "     END"
    ' COMMIT pairs with the BEGIN TRANSACTION at the start of Corpo, and both branches reach it.
    Corpo = Corpo & " COMMIT"


    Return Corpo

  End Function

  ''' <summary>
  ''' Identical columns to 3.0.2, apart from the whitespace between name and type.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Return " (" & _
              "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
              " [SIDGruppoDiServizi] [uniqueidentifier] NOT NULL," & _
              "	[SIDServizioEnterprise] [uniqueidentifier] NOT NULL," & _
              " [SIDGruppoDiOggetti] [uniqueidentifier] NOT NULL," & _
              "	[SIDHardware] [uniqueidentifier] NOT NULL," & _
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
           "  [SIDGruppoDiOggetti] ASC," & _
           "  [SIDHardware] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' Mirrors the 3.0.2 service pack with the 3.5.0 builders, so an existing table passes through
  ''' unchanged.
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
