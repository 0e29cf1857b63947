' Produces the T-SQL for the PostazioniLogModifiche table, introduced in 3.5.0, and its grants.
' Rows are keyed by organization, workstation and ProgressivoModifica, and each carries a
' modification date and an operator SID. ScriptServicePack_3_5_0 combines the column and
' primary-key scripts into one transaction. That transaction creates the table if it is absent and
' otherwise only prints a message.
Imports System.Data.SqlClient

Public Class Tabella_PostazioniLogModifiche
  Inherits ElementoDatabaseGenerico

#Region " Costruttori "

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    Me.TipoOggetto_inherited = TipoOggetto.TABELLA
    Me.NomeOggetto_inherited = "PostazioniLogModifiche"
    Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

#End Region

#Region " Proprieta' rentador "

#Region " Script principali "

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim sSql As String
      sSql = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      sSql = sSql & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
      Return sSql
    End Get
  End Property

#End Region

#End Region

#Region " Proprieta' e Metodi specifici per versione "


  ' ***************************************************************************************************
  ' * Versione: 3.5.0
  ' ***************************************************************************************************
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Dim sSql As String

    ' SIDOperatoreModifica is varbinary(85), wide enough for a SQL Server security identifier.
    ' ProgressivoModifica is a plain int with no IDENTITY, so whoever inserts must supply the
    ' number.
    sSql = " (" & _
           " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
           " [SIDPostazione] [uniqueidentifier] NOT NULL," & _
           " [ProgressivoModifica] [int] NOT NULL," & _
           " [DataModifica] [datetime] NOT NULL," & _
           " [SIDOperatoreModifica] [varbinary](85) NOT NULL" & _
           "	) ON [PRIMARY]"

    Return sSql
  End Function


  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Dim sSql As String

    ' The key is (SIDOrganizzazione, SIDPostazione, ProgressivoModifica), so change numbers are
    ' unique per workstation, not globally; workstations A and B may both have change 1.
    ' PostazioniLogModificheValori uses the same three leading key columns.
    sSql = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDPostazione] ASC," & _
           "  [ProgressivoModifica] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sSql

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String

    MyBase.ScriptServicePack_3_5_0()

    Dim objVer As New Version(3, 5, 0)
    Dim sSqlColonne As String = Me.ScriptCreazioneColonne_3_5_0
    Dim sSqlConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

    Dim sSql As String = "  BEGIN TRANSACTION"
    ' The name check is case-insensitive, and the table is created only when the name is absent
    ' from sys.objects.
    sSql &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
    sSql &= "     BEGIN"
    sSql &= "       PRINT 'Versione " & objVer.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
    sSql &= "       CREATE TABLE dbo." & Me.NomeOggetto & sSqlColonne
    sSql &= sSqlConstraint
    sSql &= "     END"
    sSql &= "   ELSE"
    sSql &= "     BEGIN"
    sSql &= "       PRINT 'Versione " & objVer.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    sSql &= "     END"
    sSql &= " COMMIT"

    Return sSql

  End Function

#End Region

End Class
