' Generates T-SQL for the PostazioniAssistenti table plus its grants. The table is a three-column
' link keyed on organization, workstation and assistant workstation. Scripts exist for 3.0.1, the
' creation version set in the constructor, and for 3.5.0, whose column and key definitions are
' identical. Each ScriptServicePack function puts its sibling column and constraint scripts into
' one transaction. That transaction creates the table when it is missing and otherwise only prints
' a message, so running the 3.5.0 script on a 3.0.1 table leaves the table and its rows untouched.
Imports System.Data.SqlClient

Public Class Tabella_PostazioniAssistenti
  Inherits ElementoDatabaseGenerico

#Region " Costruttori "

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)

    'VERSIONE 3.0.1
    Me.TipoOggetto_inherited = TipoOggetto.TABELLA
    Me.NomeOggetto_inherited = "PostazioniAssistenti"
    Me.VersioneDiCreazione_inherited = New Version(3, 0, 1)

  End Sub

#End Region

#Region " Proprieta' rentador "

#Region " Script principali "

  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Dim sSql As String
      sSql = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
      ' SELECT goes to three roles: SupervisoriLanleRix, OperatoriLanleRix and CallCenterLanleRix.
      ' UtentiPublic gets only VIEW DEFINITION, and the two statements are separated by vbCr.
      sSql = sSql & "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & SupervisoriLanleRix & "], [" & OperatoriLanleRix & "], [" & CallCenterLanleRix & "]"
      Return sSql
    End Get
  End Property

#End Region

#End Region

#Region " Proprieta' e Metodi specifici per versione "

  ' ***************************************************************************************************
  ' * Versione: 3.0.1
  ' ***************************************************************************************************
  Public Overrides Function ScriptCreazioneColonne_3_0_1() As String

    Dim sSql As String

    ' All three columns are NOT NULL and together make up the whole key, so a row is nothing but a
    ' pairing.
    sSql = " (" & _
           " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
           " [SIDPostazione] [uniqueidentifier] NOT NULL," & _
           " [SIDPostazioneAssistente] [uniqueidentifier] NOT NULL" & _
           "	) ON [PRIMARY]"

    Return sSql
  End Function

  ' ***************************************************************************************************
  ' * Versione: 3.0.1
  ' ***************************************************************************************************
  Public Overrides Function ScriptAggiuntaConstraint_3_0_1() As String

    Dim sSql As String

    ' The composite clustered key means an assistant workstation can be linked to the same
    ' workstation of the same organization only once. A repeated insert raises an error because
    ' IGNORE_DUP_KEY is OFF. The statement is kept apart from CREATE TABLE so the caller can
    ' append it right after creation.
    sSql = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDPostazione] ASC," & _
           "  [SIDPostazioneAssistente] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sSql

  End Function

  ' ***************************************************************************************************
  ' * Versione: 3.0.1
  ' ***************************************************************************************************
  Public Overrides Function ScriptServicePack_3_0_1() As String

    MyBase.ScriptServicePack_3_0_1()

    Dim objVer As New Version(3, 0, 1)

    'Recupera i costruttori 
    Dim sSqlColonne As String = Me.ScriptCreazioneColonne_3_0_1
    Dim sSqlConstraint As String = Me.ScriptAggiuntaConstraint_3_0_1

    Dim sSql As String = "  BEGIN TRANSACTION"
    ' sys.objects is searched by upper-cased name alone, e.g. 'POSTAZIONIASSISTENTI', so any
    ' object bearing that name sends control to the ELSE branch.
    sSql &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
    sSql &= "     BEGIN"
    sSql &= "       PRINT 'Versione " & objVer.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
    ' The column script follows the name directly, giving "CREATE TABLE dbo.PostazioniAssistenti (
    ' ... ) ON [PRIMARY]". The constraint then runs as its own statement inside the same
    ' BEGIN...END.
    sSql &= "       CREATE TABLE dbo." & Me.NomeOggetto & sSqlColonne
    sSql &= sSqlConstraint
    sSql &= "     END"
    sSql &= "   ELSE"
    sSql &= "     BEGIN"
    sSql &= "       PRINT 'Versione " & objVer.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    sSql &= "     END"
    ' Every fragment begins with spaces because none adds a line break; without them, keywords
    ' such as END and ELSE would run together into invalid tokens.
    sSql &= " COMMIT"

    Return sSql

  End Function

  ' ***************************************************************************************************
  ' * Versione: 3.5.0
  ' ***************************************************************************************************
  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String

    Dim sSql As String

    ' This is the same definition as 3.0.1. Changing it here alone would only affect databases
    ' where the table does not exist yet, because the ELSE branch below alters nothing.
    sSql = " (" & _
           " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," & _
           " [SIDPostazione] [uniqueidentifier] NOT NULL," & _
           " [SIDPostazioneAssistente] [uniqueidentifier] NOT NULL" & _
           "	) ON [PRIMARY]"

    Return sSql
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String

    Dim sSql As String

    sSql = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" & _
           "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" & _
           "  (" & _
           "  [SIDOrganizzazione] ASC," & _
           "  [SIDPostazione] ASC," & _
           "  [SIDPostazioneAssistente] ASC" & _
           "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
    Return sSql

  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String

    MyBase.ScriptServicePack_3_5_0()

    Dim objVer As New Version(3, 5, 0)
    Dim sSqlColonne As String = Me.ScriptCreazioneColonne_3_5_0
    Dim sSqlConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

    Dim sSql As String = "  BEGIN TRANSACTION"
    sSql &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
    sSql &= "     BEGIN"
    sSql &= "       PRINT 'Versione " & objVer.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
    sSql &= "       CREATE TABLE dbo." & Me.NomeOggetto & sSqlColonne
    sSql &= sSqlConstraint
    sSql &= "     END"
    sSql &= "   ELSE"
    sSql &= "     BEGIN"
    ' A table already created by the 3.0.1 script is kept as it is; only this message is printed.
    sSql &= "       PRINT 'Versione " & objVer.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    sSql &= "     END"
    sSql &= " COMMIT"

    Return sSql

  End Function


#End Region

End Class
