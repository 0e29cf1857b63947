''' <summary>
''' Describes the StoricoChiamateChiamateFiglie table across its life: the 3.0.0 step creates it and
''' the 3.5.0 step removes it. The constructor records creation version 3.0.0 and deletion version
''' 3.5.0 in inherited fields. ScriptServicePack_3_0_0 builds the usual guarded create from the
''' column and key methods. ScriptServicePack_3_5_0 returns a single DROP TABLE statement.
''' </summary>
Public Class Tabella_StoricoChiamateChiamateFiglie_ELIMINATA
  Inherits ElementoDatabaseGenerico

  Public Sub New(VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "StoricoChiamateChiamateFiglie"
    VersioneDiCreazione_inherited = New Version(3, 0, 0)
    ' This deletion version matches ScriptServicePack_3_5_0 below, which emits the drop.
    VersioneDiEliminazione_inherited = New Version(3, 5, 0)
  End Sub

  Public Overrides ReadOnly Property ScriptGrant As String
    Get
      Dim Listato As String
      Listato = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      Listato = Listato & "grant select on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
      Return Listato
    End Get
  End Property

  Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
    Dim Listato As String
    ' DataChiusuraFiglia is the only nullable column. It is also the only column left out of the
    ' primary key, whose columns must all be NOT NULL.
    Listato = " (" _
            & vbTab & "[SIDOrganizzazione][uniqueidentifier] NOT NULL," _
            & vbTab & "[AnnoRiferimento][smallint] NOT NULL," _
            & vbTab & "[NumeroChiamata][int] NOT NULL," _
            & vbTab & "[AnnoRiferimentoChiamataFiglia][smallint] NOT NULL," _
            & vbTab & "[NumeroChiamataFiglia][int] NOT NULL," _
            & vbTab & "[DataChiusuraFiglia][datetime] NULL" _
            & "	) ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
    Dim Listato As String
    ' The five-column key lets one call, given by year and number within an organization, hold
    ' several child calls. Each child appears only once under the same parent.
    Listato = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [AnnoRiferimento] ASC," _
            & "  [NumeroChiamata] ASC," _
            & "  [AnnoRiferimentoChiamataFiglia] ASC," _
            & "  [NumeroChiamataFiglia] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return Listato
  End Function

  Public Overrides Function ScriptServicePack_3_0_0() As String
    MyBase.ScriptServicePack_3_0_0()
    Dim VersioneUpdate As Version = New Version(3, 0, 0)
    Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_0_0()
    Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_0_0()
    Dim Listato As String = "  BEGIN TRANSACTION"
    Listato = Listato & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
    Listato = Listato & "     BEGIN"
    Listato = Listato & "       PRINT 'Versione " & VersioneUpdate.ToString & " - Creazione oggetto " & NomeOggetto & "'"
    Listato = Listato & "       CREATE TABLE dbo." & NomeOggetto & ScriptCreazioneColonne & ScriptAggiuntaConstraint
    Listato = Listato & "     END"
    Listato = Listato & "   ELSE"
    Listato = Listato & "     BEGIN"
    Listato = Listato & "       PRINT 'Versione " & VersioneUpdate.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    Listato = Listato & "     END"
    Listato = Listato & " COMMIT"
    Return Listato
  End Function
  ''' <summary>
  ''' The 3.5.0 step drops the table, so there is no column list or constraint to generate for that
  ''' version.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Return ""
  End Function
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Return ""
  End Function
  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()
    Dim VersioneUpdate As Version = New Version(3, 5, 0)
    Dim ScriptCreazioneColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim ScriptAggiuntaConstraint As String = ScriptAggiuntaConstraint_3_5_0()
    ' Unlike the create step, the whole 3.5.0 script for this table is this one DROP TABLE on dbo.
    Dim Listato As String = "DROP TABLE [dbo].[" & NomeOggetto & "]"
    Return Listato
  End Function

End Class
