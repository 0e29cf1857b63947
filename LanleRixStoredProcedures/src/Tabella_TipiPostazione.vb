''' <summary>
''' TABELLA TipiPostazione
''' '''LanleRix 2.5.x
''' </summary>
Public Class Tabella_TipiPostazione
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Inizializza un nuovo elemento del database T-SQL che conterrà uno script di aggiornamento da una
    ''' versione precedente del Service Pack per LanleRix 3.5.0
    ''' </summary>
    ''' <param name="VersioneSchema">Versione del Service Pack</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal VersioneSchema As System.Version)
        ' The base constructor stores the schema version and sizes the script array. The fields
        ' set below only overwrite defaults left by the base field initializers.
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiPostazione"
        ' Creation version 3.5.0 matches the only version methods this class overrides. Earlier
        ' schema versions therefore produce no script for this table.
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Restituisce le istruzioni da eseguire per attribuire gli opportuni permessi all'utente
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            ' As in TipiHardware, Public receives both view definition and select, instead of the
            ' named LanleRix roles used by the building tables.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & ControlChars.Cr
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Script
        End Get
    End Property

    ''' <summary>
    ''' The description here is char(100), unlike the nchar(100) used in TipiHardware 3.5.0. The
    ''' base ScriptCreazioneColonne_3_5_1 reaches this override through the chain.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Script As String

        Script = " ("
        Script = Script & "" & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[SIDTipoPostazione] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[DescrizioneTipoPostazione] [char](100) NOT NULL," 'Questa colonna deve essere autocompilata con il supporto alle lingue
        Script = Script & "" & vbTab & "[TipoIcona] [varbinary](MAX) NOT NULL,"
        Script = Script & "" & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script = Script & "" & vbTab & "[DataModifica] [datetime] NOT NULL"
        Script = Script & "" & vbTab & ") ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' The clustered primary key is organization plus workstation type, named PK_TipiPostazione
    ''' from NomeOggetto.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Script As String

        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script = Script & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script = Script & "  ("
        Script = Script & "  [SIDOrganizzazione] ASC,"
        Script = Script & "  [SIDTipoPostazione] ASC"
        Script = Script & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' Only versions 3.5.0 and 3.5.1 reach this override. For schema 2.5.x or 3.0.x,
    ''' ScriptServicePack follows the base chain down to the base ScriptServicePack_2_5_9, which
    ''' returns an empty string. For example, schema 3.0.2 yields no script for this table.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneScript As New System.Version(3, 5, 0)
        Dim ColonneScript As String = ScriptCreazioneColonne_3_5_0()
        Dim ConstraintScript As String = ScriptAggiuntaConstraint_3_5_0()
        Dim Script As String

        Script = "  BEGIN TRANSACTION"
        ' Matching upper-cased names in sys.objects makes the check independent of collation. Any
        ' object named TipiPostazione, of any type or schema, makes the script take the ELSE
        ' branch and only print the message.
        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper() & "')"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Versione " & VersioneScript.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        ' The column list and the ALTER TABLE for PK_TipiPostazione are appended with no separator
        ' beyond spaces. They run as successive statements only when the table was missing, inside
        ' the transaction opened above.
        Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ColonneScript & ConstraintScript
        Script = Script & "     END"
        Script = Script & "   ELSE"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Versione " & VersioneScript.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script = Script & "     END"
        Script = Script & " COMMIT"

        Return Script
    End Function

End Class
