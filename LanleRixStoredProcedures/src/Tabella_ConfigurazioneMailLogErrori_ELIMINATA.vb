''' <summary>
''' Describes a mail error-log table that exists only from schema 3.0.0 until 3.5.0; the constructor
''' records both a creation and a deletion version. The 3.0.0 step creates the table and its
''' clustered primary key in one transaction. The 3.5.0 step emits a single DROP TABLE, and its
''' column and constraint overrides return empty strings.
''' </summary>
Public Class Tabella_ConfigurazioneMailLogErrori_ELIMINATA
  Inherits ElementoDatabaseGenerico

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "ConfigurazioneMailLogErrori"
    VersioneDiCreazione_inherited = New Version(3, 0, 0)
    VersioneDiEliminazione_inherited = New Version(3, 5, 0)
  End Sub

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Return _
        "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
    End Get
  End Property

  Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
    Dim sScrigneCreaColonne As String = " (" & _
    "  [DataErrore] [datetime] NOT NULL," & _
    "  [DescrizioneEvento] [varchar](MAX) NOT NULL" & _
    vbTab & ") ON [PRIMARY]"
    Return sScrigneCreaColonne
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
    Dim scriptConstraints As String
    ' The key is DataErrore alone, so two log rows with the same datetime are rejected; with
    ' IGNORE_DUP_KEY OFF such an insert fails rather than being skipped. The constraint name is
    ' PK_ plus the table name, e.g. PK_ConfigurazioneMailLogErrori.
    scriptConstraints = _
      " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
      "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
      "  (" & _
      "  [DataErrore] ASC" & _
      "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return scriptConstraints
  End Function

  Public Overrides Function ScriptServicePack_3_0_0() As String
    MyBase.ScriptServicePack_3_0_0()
    Dim VersioneDiCreazione As New Version(3, 0, 0)
    Dim ScriptCreaColonne As String = ScriptCreazioneColonne_3_0_0()
    Dim ScriptAggiuntaConstraints As String = ScriptAggiuntaConstraint_3_0_0()
    ScriptServicePack_3_0_0 = "  BEGIN TRANSACTION"
    ScriptServicePack_3_0_0 += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
    ScriptServicePack_3_0_0 += "     BEGIN"
    ScriptServicePack_3_0_0 += "       PRINT 'Versione " & VersioneDiCreazione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
    ' The ALTER TABLE text follows the column list inside the same BEGIN block, so the key is
    ' added only when the table is newly created.
    ScriptServicePack_3_0_0 += "       CREATE TABLE dbo." & Me.NomeOggetto & ScriptCreaColonne & ScriptAggiuntaConstraints
    ScriptServicePack_3_0_0 += "     END"
    ScriptServicePack_3_0_0 += "   ELSE"
    ScriptServicePack_3_0_0 += "     BEGIN"
    ScriptServicePack_3_0_0 += "       PRINT 'Versione " & VersioneDiCreazione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    ScriptServicePack_3_0_0 += "     END"
    ScriptServicePack_3_0_0 += " COMMIT"
  End Function


  ''' <summary>
  ''' Nothing is defined from 3.5.0 onward because the table is dropped at that version.
  ''' </summary>
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    Return ""
  End Function


  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Return ""
  End Function


  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()
    Dim VersioneDiCreazione As New Version(3, 5, 0)
    Dim ScriptCreaColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim ScriptAggiuntaConstraints As String = ScriptAggiuntaConstraint_3_5_0()
    ' The drop has no existence check and no transaction, so it expects the 3.0.0 table to be
    ' present when the 3.5.0 step runs; SQL Server raises an error if the table is missing.
    Return "DROP TABLE [dbo].[" & Me.NomeOggetto & "]"
  End Function

End Class
