''' <summary>
''' Builds the T-SQL that creates and upgrades the SMTP mail settings table, which the constructor
''' registers as a table first created at schema 3.0.0. Each ScriptServicePack method calls the base
''' version first. It then wraps the output of the matching ScriptCreazioneColonne and
''' ScriptAggiuntaConstraint overrides in one transaction. The column list goes straight after the
''' CREATE TABLE name, so it must start with its own opening parenthesis. The 3.5.0 step either
''' creates the table fresh or rebuilds it with wider columns and new flags, carrying existing rows
''' across.
''' </summary>
Public Class Tabella_ConfigurazioneMail
  Inherits ElementoDatabaseGenerico

  Public Sub New(ByVal VersioneSchema As Version)
    MyBase.New(VersioneSchema)
    TipoOggetto_inherited = TipoOggetto.TABELLA
    NomeOggetto_inherited = "ConfigurazioneMail"
    VersioneDiCreazione_inherited = New Version(3, 0, 0)
  End Sub

  ''' <summary>
  ''' Grants view definition on the table to the principal named by FunzioniComuni35.UtentiPublic;
  ''' the text ends with a carriage return so several grants can be joined in sequence.
  ''' </summary>
  Public Overrides ReadOnly Property ScriptGrant() As String
    Get
      Return _
        "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
    End Get
  End Property

  Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
    ' The fragments are joined with no line breaks, so each one relies on its leading spaces to
    ' keep T-SQL tokens apart; the trailing filegroup clause lets the whole string follow CREATE
    ' TABLE dbo.<name> directly.
    Dim sScrigneCreaColonne As String = " (" & _
    "  [SMTPServer] [char](100) NOT NULL," & _
    "  [SMTPPort] [smallint] NOT NULL," & _
    "  [SMTPUser] [char](50) NOT NULL," & _
    "  [SMTPPassword] [char](30) NOT NULL," & _
    "  [SMTPInviaDaIndirizzo] [char](50) NOT NULL," & _
    "  [SMTPInviaDaDisplayAs] [char](30) NOT NULL," & _
    "  [SMTPGiorniDurataLog] [smallint] NOT NULL" & _
    vbTab & ") ON [PRIMARY]"
    Return sScrigneCreaColonne
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
    ' This table has no keys or constraints at 3.0.0, so the creation script appends nothing after
    ' the column list.
    Return ""
  End Function

  Public Overrides Function ScriptServicePack_3_0_0() As String
    MyBase.ScriptServicePack_3_0_0()
    Dim VersioneDiCreazione As New Version(3, 0, 0)
    Dim ScriptCreaColonne As String = ScriptCreazioneColonne_3_0_0()
    Dim ScriptAggiuntaConstraints As String = ScriptAggiuntaConstraint_3_0_0()
    ScriptServicePack_3_0_0 = "  BEGIN TRANSACTION"
    ' The existence test compares upper-cased names, so for ConfigurazioneMail it checks against
    ' 'CONFIGURAZIONEMAIL' whatever the stored case; a table that already exists is left untouched
    ' at 3.0.0.
    ScriptServicePack_3_0_0 += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
    ScriptServicePack_3_0_0 += "     BEGIN"
    ScriptServicePack_3_0_0 += "       PRINT 'Versione " & VersioneDiCreazione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
    ScriptServicePack_3_0_0 += "       CREATE TABLE dbo." & Me.NomeOggetto & ScriptCreaColonne & ScriptAggiuntaConstraints
    ScriptServicePack_3_0_0 += "     END"
    ScriptServicePack_3_0_0 += "   ELSE"
    ScriptServicePack_3_0_0 += "     BEGIN"
    ScriptServicePack_3_0_0 += "       PRINT 'Versione " & VersioneDiCreazione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
    ScriptServicePack_3_0_0 += "     END"
    ScriptServicePack_3_0_0 += " COMMIT"
  End Function

  Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
    ' Compared with 3.0.0, server grows from 100 to 255, user and sender from 50 to 320, display
    ' name from 30 to 64, and password from char(30) to nvarchar(max); three bit flags are added.
    ' The same list serves both fresh creation and the temporary table of the rebuild.
    Dim sScrigneCreaColonne As String = " (" & _
        " [SMTPServer] [char](255) NOT NULL," & _
        " [SMTPPort] [smallint] NOT NULL," & _
        " [SMTPUser] [char](320) NOT NULL," & _
        " [SMTPPassword] nvarchar(max) NOT NULL," & _
        " [SMTPAuthenticate] bit NOT NULL," & _
        " [SMTPEnableSSL] bit NOT NULL," & _
        " [SMTPInviaDaIndirizzo] [char](320) NOT NULL," & _
        " [SMTPInviaDaDisplayAs] [char](64) NOT NULL," & _
        " [SMTPGiorniDurataLog] [smallint] NOT NULL," & _
        " [SMTPInviaMailSubito] [bit] NOT NULL" & _
      vbTab & ") ON [PRIMARY]"
    Return sScrigneCreaColonne
  End Function

  Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
    Return ""
  End Function

  Public Overrides Function ScriptServicePack_3_5_0() As String
    MyBase.ScriptServicePack_3_5_0()
    Dim VersioneDiCreazione As New Version(3, 5, 0)
    Dim ScriptCreaColonne As String = ScriptCreazioneColonne_3_5_0()
    Dim ScriptAggiuntaConstraints As String = ScriptAggiuntaConstraint_3_5_0()
    ' With XACT_ABORT ON, any runtime error rolls back the whole transaction, so a failure after
    ' the DROP TABLE does not leave the database without the table.
    ScriptServicePack_3_5_0 = "  SET XACT_ABORT ON"
    ScriptServicePack_3_5_0 += "  BEGIN TRANSACTION"
    ScriptServicePack_3_5_0 += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(Me.NomeOggetto) & "')"
    ScriptServicePack_3_5_0 += "     BEGIN"
    ScriptServicePack_3_5_0 += "       PRINT 'Version " & VersioneDiCreazione.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
    ScriptServicePack_3_5_0 += "       CREATE TABLE dbo." & Me.NomeOggetto & ScriptCreaColonne
    ScriptServicePack_3_5_0 += "       " & ScriptAggiuntaConstraints
    ScriptServicePack_3_5_0 += "     END"
    ScriptServicePack_3_5_0 += "   ELSE"
    ScriptServicePack_3_5_0 += "     BEGIN"
    ScriptServicePack_3_5_0 += "       PRINT 'Version " & VersioneDiCreazione.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & "'"
    ' For an existing table the upgrade builds dbo.Tmp_ConfigurazioneMail with the new layout,
    ' copies the rows, drops the old table and renames the copy back.
    ScriptServicePack_3_5_0 += "       CREATE TABLE dbo.Tmp_" & Me.NomeOggetto & ScriptCreaColonne
    ScriptServicePack_3_5_0 += "       IF EXISTS(SELECT * FROM dbo." & Me.NomeOggetto & ")"
    ' The insert sits inside EXEC so it is compiled only when this branch runs. The doubled quotes
    ' become an empty-string literal for the password. Authentication and SSL start at 0 and
    ' send-immediately at 1, so stored passwords are not carried over.
    ScriptServicePack_3_5_0 += "         EXEC('INSERT INTO dbo.Tmp_" & Me.NomeOggetto & " (SMTPServer, SMTPPort, SMTPUser, SMTPPassword, SMTPAuthenticate, SMTPEnableSSL,"
    ScriptServicePack_3_5_0 += "                 SMTPInviaDaIndirizzo, SMTPInviaDaDisplayAs, SMTPGiorniDurataLog, SMTPInviaMailSubito)"
    ScriptServicePack_3_5_0 += "                 SELECT SMTPServer, SMTPPort, SMTPUser, '''', 0, 0,"
    ScriptServicePack_3_5_0 += "                   SMTPInviaDaIndirizzo, SMTPInviaDaDisplayAs, SMTPGiorniDurataLog, 1"
    ' HOLDLOCK TABLOCKX keeps an exclusive lock on the old table until COMMIT, so no rows can be
    ' written between the copy and the drop.
    ScriptServicePack_3_5_0 += "               FROM dbo." & Me.NomeOggetto & " WITH (HOLDLOCK TABLOCKX)')"
    ScriptServicePack_3_5_0 += "       DROP TABLE dbo." & Me.NomeOggetto
    ' The 'OBJECT' rename gives the copy the original table name before any constraints are added
    ' after it.
    ScriptServicePack_3_5_0 += "       EXECUTE sp_rename N'dbo.Tmp_" & Me.NomeOggetto & "', N'" & Me.NomeOggetto & "', 'OBJECT' "
    ScriptServicePack_3_5_0 += "       " & ScriptAggiuntaConstraints
    ScriptServicePack_3_5_0 += "     END"
    ScriptServicePack_3_5_0 += " COMMIT"
  End Function

End Class
