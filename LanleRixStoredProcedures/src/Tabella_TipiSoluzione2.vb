''' <summary>
''' Emits the 3.5.0 creation script for a table whose rows carry both SIDTipoSoluzione1 and
''' SIDTipoSoluzione2, along with its grants. ScriptServicePack_3_5_0 takes the column list and key
''' statement from the two methods above it. It places them in a transaction that creates the table
''' only when no object with that name exists. An existing table is left as it is and a message is
''' printed.
''' </summary>
Public Class Tabella_TipiSoluzione2 : Inherits ElementoDatabaseGenerico
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiSoluzione2"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim retStr As String

            retStr = ""
            retStr = retStr + "grant view definition on [dbo].[" & NomeOggetto _
                     & "] to [" & UtentiPublic & "]" & vbCr
            retStr = retStr + "grant select on [dbo].[" & NomeOggetto _
                     & "] to [" & UtentiPublic & "]"


            Return retStr
        End Get
    End Property

    ''' <summary>
    ''' Each row stores a SIDTipoSoluzione1 alongside its own id. No foreign key is declared, so
    ''' this schema does not check that value against another table.
    ''' </summary>
    Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim RetStr As String
        Dim Colonne As String

        RetStr = ""
        Colonne = " ("
        Colonne += " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Colonne += " [SIDTipoSoluzione1] [uniqueidentifier] NOT NULL,"
        Colonne += " [SIDTipoSoluzione2] [uniqueidentifier] NOT NULL,"
        Colonne += " [DescrizioneTipoSoluzione2] [nchar](100) NOT NULL,"
        Colonne += " [SwDisabled] [bit] NOT NULL,"
        Colonne += " [NoteTipoSoluzione2] [nvarchar](max) NOT NULL,"
        Colonne += " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Colonne += " [DataModifica] [datetime] NOT NULL"
        Colonne += vbTab & ") ON [PRIMARY]"

        RetStr = Colonne
        Return RetStr
    End Function

    ''' <summary>
    ''' The three-column clustered key makes SIDTipoSoluzione2 unique only within one organization
    ''' and one SIDTipoSoluzione1 value. For example, the same id may appear under two different
    ''' SIDTipoSoluzione1 values.
    ''' </summary>
    Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim RetStr As String
        Dim Constraint As String

        RetStr = ""
        Constraint = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Constraint += "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Constraint += "  ("
        Constraint += "  [SIDOrganizzazione] ASC,"
        Constraint += "  [SIDTipoSoluzione1] ASC,"
        Constraint += "  [SIDTipoSoluzione2] ASC"
        Constraint += "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        RetStr = Constraint
        Return RetStr
    End Function

    Overrides Function ScriptServicePack_3_5_0() As String

        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneServicePack As Version = New Version(3, 5, 0)
        Dim CreazioneColonne As String
        Dim CreazioneConstraint As String
        Dim Script As String

        CreazioneColonne = ScriptCreazioneColonne_3_5_0()
        CreazioneConstraint = ScriptAggiuntaConstraint_3_5_0()

        Script = "  BEGIN TRANSACTION"
        ' UCase and upper() make the name test case-insensitive, and any object kind with that
        ' name counts.
        Script += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Script += "     BEGIN"
        Script += "       PRINT 'Version " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Script += "       CREATE TABLE dbo." & NomeOggetto & CreazioneColonne
        Script += "       " & CreazioneConstraint
        Script += "     END"
        ' Unlike TipiSoluzione1, there is no column check here: an existing table is not modified,
        ' whatever its columns.
        Script += "   ELSE"
        Script += "     BEGIN"
        Script += "       PRINT 'Version " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script += "     END"
        Script += " COMMIT"

        Return Script
    End Function


End Class
