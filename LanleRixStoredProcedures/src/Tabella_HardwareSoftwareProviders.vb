''' <summary>
''' Generates the SQL Server scripts for a lookup table keyed only by a provider code, with no
''' organization column. The 3.5.0 upgrade builds the column and constraint fragments and runs them
''' in one transaction, creating the table only if the name is not already in sys.objects. If the
''' name exists, the script only prints a no-change message.
''' </summary>
Public Class Tabella_HardwareSoftwareProviders
    Inherits ElementoDatabaseGenerico


#Region "Costruttore"

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "HardwareSoftwareProviders"

        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Unlike some other tables, select here is also granted to the call-center role from
            ' FunzioniComuni35, in addition to supervisors and operators.
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Script As String

        ' TipoIcona is varbinary(MAX) and NOT NULL, so every insert must supply a binary value.
        ' The two char columns are fixed length and padded with blanks.
        Script = " (" &
                "	[SoftwareProvider] [char](10) NOT NULL," &
                "	[TipoIcona] [varbinary](MAX) NOT NULL," &
                "	[DescrizioneSoftwareProvider] [char](100) NOT NULL," &
                 "	[SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                "	[DataModifica] [datetime] NOT NULL" &
                "	) ON [PRIMARY]"

        Return Script

    End Function

    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Script As String
        ' The clustered key is the single char(10) code. A code such as 'ABC' is unique across the
        ' whole table, shared by all organizations.
        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                 "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                 "  (" &
                 "  [SoftwareProvider] ASC" &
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

        Script = "  BEGIN TRANSACTION"

        ' The name is upper-cased before the comparison, so HARDWARESOFTWAREPROVIDERS matches the
        ' table whatever case it was created with.
        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"
        Script = Script & "     BEGIN"

        Script = Script & "       PRINT 'Versione " & VersioneInCorso.ToString() & " - Creazione oggetto " & NomeOggetto & "'"
        Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ScriptColonne & ScriptConstraint

        Script = Script & "     END"
        Script = Script & "   ELSE"
        Script = Script & "     BEGIN"

        ' When the table already exists nothing is altered. A different existing layout stays in
        ' place.
        Script = Script & "       PRINT 'Versione " & VersioneInCorso.ToString() & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"


        Script = Script & "     END"

        Script = Script & " COMMIT"

        Return Script

    End Function

End Class
