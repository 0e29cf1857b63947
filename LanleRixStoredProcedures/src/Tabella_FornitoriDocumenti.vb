''' <summary>
''' Questa classe gestisce la definizione della tabella FornitoriDocumenti
''' </summary>
Public Class Tabella_FornitoriDocumenti
    Inherits ElementoDatabaseGenerico

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '28/09/2020 TK20181 OTRS 600620 Apertura da ticket OTRS - Possibilità di gestire tutta la documentazione legata un fornitore > Progettazione
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


    ''' <summary>
    ''' lista dei documenti
    ''' </summary>
    Sub New(VersioneSchema As Version)
        ' The inherited fields set after the base call drive every script below.
        ' NomeOggetto_inherited supplies the name used in the existence check.
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "FornitoriDocumenti"
        ' The table is first created by the 3.5.0 service-pack script in this class.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Result As String

            ' View definition goes to the public users role. Select goes to three role names taken
            ' from FunzioniComuni35, joined by commas in a single statement. The two statements
            ' are separated by a carriage return.
            Result = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Result &= "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return Result
        End Get
    End Property


        Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Result As String = ""

        ' The list begins with a space and an opening bracket so it follows the table name
        ' directly. IsLink is a bit and ImageDocumento is varbinary(max), both NOT NULL, so every
        ' row needs a flag and a byte value even when one of them is not meaningful.
        Result = " (" &
                    " [SIDOrganizzazione] [uniqueidentifier] NOT NULL," &
                    " [SIDFornitore] [uniqueidentifier] NOT NULL," &
                    " [SIDDocumento] [uniqueidentifier] NOT NULL," &
                    " [NomeDocumento] [char](255) NOT NULL," &
                    " [IsLink] [bit] NOT NULL," &
                    " [ImageDocumento] [varbinary](max) NOT NULL," &
                    " [SIDOperatoreModifica] [varbinary](85) NOT NULL," &
                    " [DataModifica] [datetime] NOT NULL" &
                    "	) ON [PRIMARY]"

        Return Result

    End Function


    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Result As String = ""

        ' The clustered key orders rows by organization, then supplier, then document. Two
        ' documents of the same supplier in the same organization therefore differ only in
        ' SIDDocumento. Repeating all three values raises an error because IGNORE_DUP_KEY is OFF.
        Result &= " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT" &
                        "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED" &
                     "  (" &
                        "  [SIDOrganizzazione] ASC," &
                        "  [SIDFornitore] ASC," &
                        "  [SIDDocumento] ASC" &
                   "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Result

    End Function


    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Script As String
        Dim Creazione As String
        Dim Constraint As String

        Dim VersioneModifica As New Version(3, 5, 0)


        ' The base method's result is discarded. Only the column list and the constraint built
        ' below reach the returned script.
        MyBase.ScriptServicePack_3_5_0()

        Creazione = ScriptCreazioneColonne_3_5_0()

        Constraint = ScriptAggiuntaConstraint_3_5_0()

        ' Nothing separates the fragments except their leading spaces, which keep keywords such as
        ' TRANSACTION and IF apart.
        Script = "  BEGIN TRANSACTION"

        ' The name test is case-insensitive because both sides are upper-cased. It matches any
        ' object kind in sys.objects and ignores the schema.
        Script &= "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper & "')"

        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' CREATE TABLE and the ALTER TABLE that adds PK_FornitoriDocumenti run back to back inside
        ' the same IF block and the same explicit transaction.
        Script &= "       CREATE TABLE dbo." & NomeOggetto & Creazione & Constraint
        Script &= "     END"

        ' If the object is already there, the script only prints that version 3.5.0 brings no
        ' changes and leaves the table as it is.
        Script &= "   ELSE"
        Script &= "     BEGIN"
        Script &= "       PRINT 'Versione " & VersioneModifica.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script &= "     END"

        Script &= " COMMIT"

        Return Script

    End Function


End Class
