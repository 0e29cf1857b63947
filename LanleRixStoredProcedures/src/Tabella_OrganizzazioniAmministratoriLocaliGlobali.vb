' Builds the T-SQL that creates the OrganizzazioniAmministratoriLocaliGlobali table as of version
' 3.5.0 and grants access to it. The constructor stores the object name and creation version in
' inherited fields, and every script reads them back through NomeOggetto. ScriptServicePack_3_5_0
' takes the column list and the primary-key statement from the two sibling functions and wraps
' them in a transaction. That transaction creates the table only when no object of that name
' exists; otherwise it just prints that nothing changed.
Imports System.Data.SqlClient

Public Class Tabella_OrganizzazioniAmministratoriLocaliGlobali
  Inherits ElementoDatabaseGenerico

#Region " Costruttori "

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    Me.TipoOggetto_inherited = TipoOggetto.TABELLA
    Me.NomeOggetto_inherited = "OrganizzazioniAmministratoriLocaliGlobali"
    Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
  End Sub

#End Region

#Region " Proprieta' rentador "

#Region " Script principali "

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim sSql As String
      ' Builds two statements joined by a bare carriage return: VIEW DEFINITION for UtentiPublic,
      ' then SELECT for SupervisoriLanleRix only.
      sSql = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      sSql = sSql & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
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

    ' The returned text starts at the opening parenthesis because the caller appends it straight
    ' after "CREATE TABLE dbo.<name>". The nchar name columns are fixed-width and padded with
    ' spaces. DataScadenzaApprovazione is the only column declared without NOT NULL.
    sSql = " (" & _
           "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
           "	[NomeDominio] [nchar](15) NOT NULL," & _
           "	[NomeUtente] [nchar](20) NOT NULL," & _
           " [NoteApprovazione] nvarchar(max) NOT NULL," & _
           " [DataScadenzaApprovazione] [datetime]," & _
           "	[SIDOperatoreApprovazione] [varbinary](85) NOT NULL," & _
           "	[DataApprovazione] [datetime] NOT NULL," & _
           "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," & _
           "	[DataModifica] [datetime] NOT NULL" & _
           "	) ON [PRIMARY]"

    Return sSql
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Dim sSql As String

    ' The key is (SIDOrganizzazione, NomeDominio, NomeUtente), so a domain user can appear once
    ' per organization. With IGNORE_DUP_KEY = OFF, a duplicate insert fails instead of being
    ' silently skipped.
    sSql = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [NomeDominio] ASC," & _
           "  [NomeUtente] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sSql

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String

    MyBase.ScriptServicePack_3_5_0()

    Dim objVer As New Version(3, 5, 0)
    Dim sSqlColonne As String = Me.ScriptCreazioneColonne_3_5_0
    Dim sSqlConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

    Dim sSql As String = "  BEGIN TRANSACTION"
    ' Both sides are upper-cased, e.g. 'ORGANIZZAZIONIAMMINISTRATORILOCALIGLOBALI', so the
    ' existence test ignores case. The fragments add no line breaks, so their leading spaces are
    ' what keep T-SQL tokens apart.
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
