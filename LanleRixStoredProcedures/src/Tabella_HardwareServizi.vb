''' <summary>
''' Produces the SQL Server scripts for a table that lists services per organization and hardware:
''' grants, column list, primary key and the 3.5.0 upgrade. The upgrade script assembles the other
''' two fragments inside one transaction. It creates the table if no object of that name exists;
''' otherwise it only prints a message and leaves the existing table as it is.
''' </summary>
Public Class Tabella_HardwareServizi
    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "HardwareServizi"

        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            ' The carriage return separates the view-definition grant from the select grant.
            ' Select is given only to the supervisor and operator roles.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "]"

            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Script As String

        ' ServiceName is fixed-length nchar(50). SQL Server ignores trailing blanks when it
        ' compares such values, so a padded and an unpadded name are the same key value.
        Script = " (" &
                "	[SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                "	[SIDHardware] [uniqueidentifier] NOT NULL," &
                "	[ServiceName] [nchar](50) NOT NULL," &
             " [AggiornamentoAutomatico] [bit] NOT NULL," &
                "	[DisplayName] [nchar](150) NOT NULL," &
                "	[StartMode] [nchar](50) NOT NULL," &
                "	[StartName] [nchar](150) NOT NULL," &
                "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                "	[DataModifica] [datetime] NOT NULL" &
                "	) ON [PRIMARY]"

        Return Script

    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Script As String
        ' The key (SIDOrganizzazione, SIDHardware, ServiceName) allows one row per service on each
        ' hardware. With IGNORE_DUP_KEY OFF, inserting the same triple twice raises an error
        ' instead of being silently skipped.
        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                 "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                 "  (" &
                "	  [SIDOrganizzazione] ASC," &
                "	  [SIDHardware] ASC," &
                "		[ServiceName] ASC" &
                 "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim Script As String

        Dim VersioneInCorso As New Version(3, 5, 0)

        Dim ScriptColonne As String

        Dim ScriptConstraint As String

        ScriptColonne = ScriptCreazioneColonne_3_5_0()

        ScriptConstraint = ScriptAggiuntaConstraint_3_5_0()

        ' The existence test and the creation run in one transaction, so the PRINT and CREATE
        ' belong to the same unit of work.
        Script = "  BEGIN TRANSACTION"

        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        Script = Script & "     BEGIN"

        Script = Script & "       PRINT 'Versione " & VersioneInCorso.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne & ScriptConstraint

        Script = Script & "     END"
        Script = Script & "   ELSE"
        Script = Script & "     BEGIN"

        ' In this branch the existing table's columns are not compared with the ones above. A
        ' table that differs from them is left as it is.
        Script = Script & "       PRINT 'Versione " & VersioneInCorso.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"


        Script = Script & "     END"

        Script = Script & " COMMIT"

        Return Script

    End Function

End Class
