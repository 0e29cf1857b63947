''' <summary>
''' Describes a table first created in 3.5.0 that holds technical role entries keyed by
''' organisation, service group and enterprise service, with a description plus modification and
''' creation audit columns. Only the 3.5.0 builders are overridden, matching the creation version.
''' ScriptServicePack_3_5_0 joins the column list and the primary-key statement into one
''' transaction. That transaction creates the table when no object of that name exists and otherwise
''' only prints a message.
''' </summary>
Public Class Tabella_SEGruppiDiServiziServiziEnterpriseRuoliTecnici
  Inherits ElementoDatabaseGenerico


#Region " Risorse per la localizzazione "


#End Region


#Region " Costruttori e distruttori "

  ''' <summary>
  ''' The creation version is 3.5.0, the only version for which this class builds scripts.
  ''' </summary>
  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "SEGruppiDiServiziServiziEnterpriseRuoliTecnici"

    VersioneDiCreazione_inherited = New Version("3.5.0")
  End Sub

#End Region


#Region " Proprietà pubbliche "

  ''' <summary>
  ''' Grants view definition to the public users principal and select to the supervisor, operator
  ''' and call-center principals, with vbCr between the two statements.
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
  ''' All nine columns are NOT NULL, and the descriptive column is char(255), so shorter values are
  ''' padded with spaces.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Return " (" & _
              "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
              " [SIDGruppoDiServizi] [uniqueidentifier] NOT NULL," & _
              "	[SIDServizioEnterprise] [uniqueidentifier] NOT NULL," & _
              " [SIDRuoloTecnico] [uniqueidentifier] NOT NULL," & _
              " [DescrizioneRuoloTecnico] [char](255) NOT NULL," & _
              "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
              "	[DataModifica] [datetime] NOT NULL," & _
              "	[SIDOperatoreCreazione] [varbinary](85) NOT NULL," & _
              "	[DataCreazione] [datetime] NOT NULL" & _
           "	) ON [PRIMARY]"

  End Function

  ''' <summary>
  ''' Four-column clustered key ending in SIDRuoloTecnico. Because IGNORE_DUP_KEY is OFF, a
  ''' duplicate of all four values raises an error.
  ''' </summary>
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Return " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDGruppoDiServizi] ASC," & _
           "  [SIDServizioEnterprise] ASC," & _
           "  [SIDRuoloTecnico] ASC" & _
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
    Corpo = "  BEGIN TRANSACTION"
    ' Upper-casing both sides makes the name test case-insensitive; any object with that name
    ' routes to the no-change branch.
    Corpo = Corpo & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    Corpo = Corpo & "     BEGIN"
    Corpo = Corpo & "       PRINT 'Versione " & Versione.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    ' The key statement follows the column list directly inside the same BEGIN block.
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
