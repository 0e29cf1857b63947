''' <summary>
''' Describes a 3.5.0 table that attaches workstation SIDs to a technical role within an
''' organisation, service group and enterprise service, keeping only creation audit columns. The
''' constructor fixes its identity and ScriptGrant its permissions. ScriptServicePack_3_5_0 combines
''' the column and key builders into one transaction that creates the table only when no object with
''' its name exists.
''' </summary>
Public Class Tabella_SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni
  Inherits ElementoDatabaseGenerico


#Region " Risorse per la localizzazione "


#End Region


#Region " Costruttori e distruttori "

  ''' <summary>
  ''' 3.5.0 is both the creation version and the only version with scripts here.
  ''' </summary>
  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni"

    VersioneDiCreazione_inherited = New Version("3.5.0")
  End Sub

#End Region


#Region " Proprietà pubbliche "

  ''' <summary>
  ''' Read-only access: view definition for the public users principal and select for the three
  ''' principals from FunzioniComuni35, with vbCr between the statements.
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
  ''' Seven NOT NULL columns. Without modification columns, rows record only who created them and
  ''' when.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Return " (" & _
              "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
              " [SIDGruppoDiServizi] [uniqueidentifier] NOT NULL," & _
              "	[SIDServizioEnterprise] [uniqueidentifier] NOT NULL," & _
              " [SIDRuoloTecnico] [uniqueidentifier] NOT NULL," & _
              "	[SIDPostazione] [uniqueidentifier] NOT NULL," & _
              "	[SIDOperatoreCreazione] [varbinary](85) NOT NULL," & _
              "	[DataCreazione] [datetime] NOT NULL" & _
           "	) ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' Five-column clustered key: rows sharing the first four values sit together in index order, and
  ''' each SIDPostazione appears at most once under them.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDGruppoDiServizi] ASC," & _
           "  [SIDServizioEnterprise] ASC," & _
           "  [SIDRuoloTecnico] ASC," & _
           "  [SIDPostazione] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    Dim Corpo As String
    Dim Versione As Version = New Version("3.5.0")


    ' The base step runs first; the returned script is only what is built below.
    MyBase.ScriptServicePack_3_5_0()


    ' Crea le colonne
    Dim ColonneTabella As String = ScriptCreazioneColonne_3_5_0()


    ' Crea le costraint
    Dim CostraintTabella As String = ScriptAggiuntaConstraint_3_5_0()


    ' Crea l'oggetto
    Corpo = "  BEGIN TRANSACTION"
    ' An existing object of any kind with the same name, compared case-insensitively, leads to a
    ' message instead of CREATE.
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
    ' Closes the one transaction opened at the start; both branches reach it.
    Corpo = Corpo & " COMMIT"


    Return Corpo

  End Function

#End Region

End Class
