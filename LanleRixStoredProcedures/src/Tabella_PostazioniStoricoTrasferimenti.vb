' Builds the T-SQL that creates PostazioniStoricoTrasferimenti in version 3.5.0 and grants read
' access to it. Each row pairs a workstation and date with a from-room SID and a to-room SID, a
' fixed-width reason and the modifying operator. ScriptServicePack_3_5_0 joins the column and key
' scripts inside one transaction. It creates the table only when no object with that name exists;
' a rerun just prints that nothing changed.
Imports System.Data.SqlClient

Public Class Tabella_PostazioniStoricoTrasferimenti
  Inherits ElementoDatabaseGenerico

#Region " Costruttori "

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    Me.TipoOggetto_inherited = TipoOggetto.TABELLA
    Me.NomeOggetto_inherited = "PostazioniStoricoTrasferimenti"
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

#Region "Proprieta' e Metodi specifici per versione"

  ' ***************************************************************************************************
  ' * Versione: 3.5.0
  ' ***************************************************************************************************
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Dim sSql As String

    ' CausaleTrasferimento is char(100), so a shorter reason is stored padded with trailing spaces
    ' to 100 characters.
    sSql = " (" & _
           " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
           " [SIDPostazione] [uniqueidentifier] NOT NULL," & _
           " [DataModifica] [datetime] NOT NULL," & _
           " [SIDRoomDa] [uniqueidentifier] NOT NULL," & _
           " [SIDRoomA] [uniqueidentifier] NOT NULL," & _
           " [CausaleTrasferimento] [char](100) NOT NULL," & _
           " [SIDOperatoreModifica] [varbinary](85) NOT NULL" & _
           "	) ON [PRIMARY]"

    Return sSql
  End Function

  ' ***************************************************************************************************
  ' * Versione: 3.5.0
  ' ***************************************************************************************************
  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Dim sSql As String

    ' DataModifica is part of the key instead of a counter, so two rows for the same workstation
    ' with an identical datetime value are rejected as duplicates. Because datetime is stored in
    ' steps of about 3 milliseconds, writes made close together can land on the same value.
    sSql = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDPostazione] ASC," & _
           "  [DataModifica] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sSql

  End Function

  ' ***************************************************************************************************
  ' * Versione: 3.5.0
  ' ***************************************************************************************************
  Public Overrides Function ScriptServicePack_3_5_0() As String

    MyBase.ScriptServicePack_3_5_0()

    Dim objVer As New Version(3, 5, 0)
    Dim sSqlColonne As String = Me.ScriptCreazioneColonne_3_5_0
    Dim sSqlConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

    Dim sSql As String = "  BEGIN TRANSACTION"
    ' The name is compared in upper case, e.g. 'POSTAZIONISTORICOTRASFERIMENTI', so the check
    ' ignores case.
    sSql &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
    sSql &= "     BEGIN"
    sSql &= "       PRINT 'Versione " & objVer.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
    sSql &= "       CREATE TABLE dbo." & Me.NomeOggetto & sSqlColonne
    ' The constraint text begins with a space and is appended straight after the column list.
    ' CREATE TABLE and ALTER TABLE therefore run as consecutive statements inside the same
    ' BEGIN...END.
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
