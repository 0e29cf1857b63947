' Describes the table TipiGruppoSupporto1, first created at schema version 3.5.0, and supplies its
' grants and its 3.5.0 creation script. ScriptServicePack_3_5_0 joins the column list and the
' primary-key statement into one transaction. That transaction creates the table only when no
' object with this name exists, and otherwise prints a no-change message.
Imports LanleRix.StoredProcedures.FunzioniComuni35

Public Class Tabella_TipiGruppoSupporto1
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        MyBase.TipoOggetto_inherited = TipoOggetto.TABELLA
        MyBase.NomeOggetto_inherited = "TipiGruppoSupporto1"
        MyBase.VersioneDiCreazione_inherited = New System.Version(3,5,0)

    End Sub

    ''' <summary>
    ''' Unlike the other tables in this document, both view definition and select are granted to
    ''' UtentiPublic. The two statements are separated by a carriage return.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get

            Dim s As String

            s = "grant view definition on [dbo].[" & MyBase.NomeOggetto() & "] to [" & UtentiPublic & "]" & vbCr
            s = s & "grant select on [dbo].[" & MyBase.NomeOggetto() & "] to [" & UtentiPublic & "]"

            Return s

        End Get
    End Property

    ''' <summary>
    ''' DescrizioneTipoGruppoSupporto1 is a fixed-width char(255), so shorter values are stored
    ''' padded with spaces to 255 characters. No column has a default, and all seven are NOT NULL,
    ''' so every insert must supply each of them.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim s As String = ""

        s = s & " ("

        s = s & "	" & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        s = s & "	" & "[SIDTipoGruppoSupporto1] [uniqueidentifier] NOT NULL,"
        s = s & "	" & "[DescrizioneTipoGruppoSupporto1] [char](255) NOT NULL,"
        s = s & " " & "[SwDisabled] [bit] NOT NULL,"
        s = s & " " & "[NoteTipoGruppoSupporto1] [varchar](MAX) NOT NULL,"
        s = s & "	" & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        s = s & "	" & "[DataModifica] [datetime] NOT NULL"
        s = s & "	" & ") ON [PRIMARY]"

        Return s

    End Function

    ''' <summary>
    ''' The key pairs SIDOrganizzazione with SIDTipoGruppoSupporto1, so the same type id may repeat
    ''' across organizations but not within one. The constraint is named PK_TipiGruppoSupporto1.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim s As String = ""

        s = s & " ALTER TABLE dbo." & MyBase.NomeOggetto() & " ADD CONSTRAINT"
        s = s & "  PK_" & MyBase.NomeOggetto & " PRIMARY KEY CLUSTERED"
        s = s & "  ("
        s = s & "  [SIDOrganizzazione] ASC,"
        s = s & "  [SIDTipoGruppoSupporto1] ASC"
        s = s & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return s

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        MyBase.ScriptServicePack_3_5_0()

        Dim versione As System.Version
        versione = New System.Version(3, 5, 0)

        Dim scriptCreazioneTabella As String
        scriptCreazioneTabella = ScriptCreazioneColonne_3_5_0()

        Dim scriptCreazioneConstraint As String
        scriptCreazioneConstraint = ScriptAggiuntaConstraint_3_5_0()

        Dim s As String

        s = "  BEGIN TRANSACTION"
        ' Any object named TIPIGRUPPOSUPPORTO1, compared in upper case, skips creation and leads
        ' to the ELSE message instead.
        s = s & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & MyBase.NomeOggetto_inherited.ToUpper & "')"
        s = s & "     BEGIN"
        ' For versione 3.5.0 this prints "Versione 3.5.0 - Creazione oggetto TipiGruppoSupporto1".
        s = s & "       PRINT 'Versione " & versione.ToString & " - Creazione oggetto " & MyBase.NomeOggetto & "'"
        s = s & "       CREATE TABLE dbo." & MyBase.NomeOggetto & scriptCreazioneTabella & scriptCreazioneConstraint
        s = s & "     END"
        s = s & "   ELSE"
        s = s & "     BEGIN"
        s = s & "       PRINT 'Versione " & versione.ToString & " - Aggiornamento oggetto " & MyBase.NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        s = s & "     END"
        s = s & " COMMIT"

        ScriptServicePack_3_5_0 = s

    End Function

End Class
