''' <summary>
''' Supplies the SQL Server script that creates, if absent, a table keyed by SIDOrganizzazione,
''' SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3 and SIDServizioEnterprise, and the script
''' that grants read access to it. ScriptServicePack_3_5_0 assembles the creation text from the
''' column and key helpers, and the constructor provides the name and version they embed. Every
''' member returns a string, and none touches a database.
''' </summary>
Public Class Tabella_TipiProblema3ServiziEnterpriseAutorizzati
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        ' The sys.objects lookup in ScriptServicePack_3_5_0 compares against this name,
        ' upper-cased.
        NomeOggetto_inherited = "TipiProblema3ServiziEnterpriseAutorizzati"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim ScriptCorpo As String = ""

            ScriptCorpo = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ScriptCorpo &= "grant select on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "], [" & FunzioniComuni35.ConnettoriLanleRix & "]"

            Return ScriptCorpo
        End Get
    End Property

    ''' <summary>
    ''' There are five key SIDs plus two trailing columns. Every column is NOT NULL with no default
    ''' in this script, so an insert missing any of the seven values fails.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim ScriptCorpo As String = " (" _
        & " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoProblema1] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoProblema2] [uniqueidentifier] NOT NULL," _
        & " [SIDTipoProblema3] [uniqueidentifier] NOT NULL," _
        & " [SIDServizioEnterprise] [uniqueidentifier] NOT NULL," _
        & " [SIDOperatoreModifica] [varbinary](85) NOT NULL," _
        & " [DataModifica] [datetime] NOT NULL" _
        & vbTab & ") ON [PRIMARY]"

        Return ScriptCorpo
    End Function

    ''' <summary>
    ''' Two rows sharing all five SIDs collide on PK_TipiProblema3ServiziEnterpriseAutorizzati,
    ''' while changing only SIDServizioEnterprise makes a distinct row.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim ScriptCorpo As String = " ALTER TABLE dbo." & Me.NomeOggetto & " ADD CONSTRAINT" _
            & "  PK_" & Me.NomeOggetto & " PRIMARY KEY CLUSTERED" _
            & "  (" _
            & "  [SIDOrganizzazione] ASC," _
            & "  [SIDTipoProblema1] ASC," _
            & "  [SIDTipoProblema2] ASC," _
            & "  [SIDTipoProblema3] ASC," _
            & "  [SIDServizioEnterprise] ASC" _
            & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return ScriptCorpo
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The base method's return value is ignored, and the text returned comes from the
        ' fragments built here.
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneCorrente As New Version(3, 5, 0)
        Dim ScriptCorpo As String = ""
        Dim ScriptColonne As String = Me.ScriptCreazioneColonne_3_5_0
        Dim ScriptConstraint As String = Me.ScriptAggiuntaConstraint_3_5_0

        ScriptCorpo = " " & " BEGIN TRANSACTION"
        ' Both sides are upper-cased, so the name is found in any casing. A match of any object
        ' type takes the ELSE path.
        ScriptCorpo &= " " & "  IF NOT EXISTS(select name from sys.objects where upper(name) = '" & Me.NomeOggetto_inherited.ToUpper & "')"
        ScriptCorpo &= " " & "    BEGIN"
        ScriptCorpo &= " " & "      PRINT 'Versione " & VersioneCorrente.ToString & " - Creazione oggetto " & Me.NomeOggetto & "'"
        ScriptCorpo &= " " & "      CREATE TABLE dbo." & Me.NomeOggetto & ScriptColonne & ScriptConstraint
        ScriptCorpo &= " " & "    END"
        ScriptCorpo &= " " & "  ELSE"
        ' For an existing table nothing is changed, and a 'Nessuna modifica' message is printed
        ' for version 3.5.0.
        ScriptCorpo &= " " & "    BEGIN"
        ScriptCorpo &= " " & "      PRINT 'Versione " & VersioneCorrente.ToString & " - Aggiornamento oggetto " & Me.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        ScriptCorpo &= " " & "    END"
        ScriptCorpo &= " " & "COMMIT"

        Return ScriptCorpo
    End Function

End Class
