''' <summary>
''' Emits the 3.5.0 creation script and grants for a table whose rows carry SIDTipoSoluzione1,
''' SIDTipoSoluzione2 and SIDTipoSoluzione3. ScriptServicePack_3_5_0 pulls the column list and the
''' separate key statement from the two methods above it. It runs both inside a BEGIN/END guarded by
''' an IF NOT EXISTS test on sys.objects, within a single transaction. When the object already
''' exists, only a message is printed.
''' </summary>
Public Class Tabella_TipiSoluzione3 : Inherits ElementoDatabaseGenerico
    Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiSoluzione3"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' View definition and select both go to UtentiPublic, as two statements separated by vbCr.
    ''' </summary>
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
    ''' Rows carry SIDTipoSoluzione1 and SIDTipoSoluzione2 next to their own id, and no foreign key
    ''' is declared for them.
    ''' </summary>
    Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim RetStr As String
        Dim Colonne As String

        RetStr = ""
        Colonne = " ("
        Colonne += " [SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Colonne += " [SIDTipoSoluzione1] [uniqueidentifier] NOT NULL,"
        Colonne += " [SIDTipoSoluzione2] [uniqueidentifier] NOT NULL,"
        Colonne += " [SIDTipoSoluzione3] [uniqueidentifier] NOT NULL,"
        Colonne += " [DescrizioneTipoSoluzione3] [nchar](100) NOT NULL,"
        Colonne += " [SwDisabled] [bit] NOT NULL,"
        Colonne += " [NoteTipoSoluzione3] [nvarchar](max) NOT NULL,"
        Colonne += " [SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Colonne += " [DataModifica] [datetime] NOT NULL"
        Colonne += vbTab & ") ON [PRIMARY]"

        RetStr = Colonne
        Return RetStr
    End Function

    ''' <summary>
    ''' The key order (SIDOrganizzazione, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3)
    ''' clusters rows sharing that prefix together. SIDTipoSoluzione3 need only be unique within its
    ''' full prefix.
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
        Constraint += "  [SIDTipoSoluzione2] ASC,"
        Constraint += "  [SIDTipoSoluzione3] ASC"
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
        Script += "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & UCase(NomeOggetto) & "')"
        Script += "     BEGIN"
        Script += "       PRINT 'Version " & VersioneServicePack.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Script += "       CREATE TABLE dbo." & NomeOggetto & CreazioneColonne
        Script += "       " & CreazioneConstraint
        Script += "     END"
        ' An existing table is left untouched, and only 'Version 3.5.0 - Aggiornamento oggetto ...
        ' - Nessuna modifica ...' is printed.
        Script += "   ELSE"
        Script += "     BEGIN"
        Script += "       PRINT 'Version " & VersioneServicePack.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script += "     END"
        Script += " COMMIT"

        Return Script
    End Function


End Class
