''' <summary>
''' TABELLA TipiHardware
''' '''LanleRix 2.5.x
''' </summary>
Public Class Tabella_TipiHardware
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' Inizializza un nuovo elemento del database T-SQL che conterrà uno script di aggiornamento da una
    ''' versione precedente del Service Pack per LanleRix 3.5.0
    ''' </summary>
    ''' <param name="VersioneSchema">Versione del Service Pack</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal VersioneSchema As System.Version)
        ' The base constructor must run before the fields below are set, because it stores the
        ' schema version and sizes the inherited array from that version's Build number.
        MyBase.New(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.TABELLA
        NomeOggetto_inherited = "TipiHardware"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Restituisce le istruzioni da eseguire per attribuire gli opportuni permessi all'utente
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Script As String

            ' Unlike the building tables, both view definition and select are granted only to the
            ' Public role, as named by FunzioniComuni35. The two statements are joined by one
            ' carriage return.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & ControlChars.Cr
            Script = Script & "grant select on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"
            Return Script
        End Get
    End Property


    ''' <summary>
    ''' The 2.5.9 layout stores the icon as an image column. Later versions override this method to
    ''' change that type. ScriptCreazioneColonne_3_0_0 below is overridden, so this version no
    ''' longer reaches the 3.x scripts through the base chain.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_2_5_9() As String
        Dim Script As String

        Script = " ("
        Script = Script & "" & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[SIDTipoHardware] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[DescrizioneTipoHardware] [char](100) NOT NULL,"
        Script = Script & "" & vbTab & "[TipoIcona] [image] NOT NULL,"
        Script = Script & "" & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script = Script & "" & vbTab & "[DataModifica] [datetime] NOT NULL,"
        Script = Script & " ) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' The two-column clustered key is organization plus hardware type. The tabs inside the key
    ''' list are only whitespace and leave the generated T-SQL equivalent to the 3.0.0 and 3.5.0
    ''' versions.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_2_5_9() As String
        Dim Script As String

        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script = Script & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script = Script & "  ("
        Script = Script & "" & vbTab & "  [SIDOrganizzazione] ASC,"
        Script = Script & "" & vbTab & "  [SIDTipoHardware] ASC"
        Script = Script & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' Because ScriptServicePack_3_0_0 and ScriptServicePack_3_5_0 are overridden below, this
    ''' script is returned only for schema versions 2.5.1 to 2.5.9. The 3.x versions stop at the
    ''' later overrides.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        MyBase.ScriptServicePack_2_5_9()

        Dim VersioneScript As New System.Version(2, 5, 9)
        Dim ColonneScript As String = ScriptCreazioneColonne_2_5_9()
        Dim ConstraintScript As String = ScriptAggiuntaConstraint_2_5_9()
        Dim Script As String

        Script = "  BEGIN TRANSACTION"
        ' The existence test matches the upper-cased name TIPIHARDWARE against any object in
        ' sys.objects. When it is found, the table is not recreated or altered, so an existing
        ' table keeps the column types it was created with.
        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper() & "')"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Versione " & VersioneScript.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ColonneScript & ConstraintScript
        Script = Script & "     END"
        Script = Script & "   ELSE"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Versione " & VersioneScript.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script = Script & "     END"
        Script = Script & " COMMIT"

        Return Script
    End Function


    ''' <summary>
    ''' This override differs from 2.5.9 only in storing TipoIcona as varbinary(MAX) instead of
    ''' image. The base methods for 3.0.1 to 3.0.3 call down to this one, so those versions get this
    ''' layout too.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_0_0() As String
        Dim Script As String

        Script = " ("
        Script = Script & "" & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[SIDTipoHardware] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[DescrizioneTipoHardware] [char](100) NOT NULL,"
        Script = Script & "" & vbTab & "[TipoIcona] [varbinary](MAX) NOT NULL,"
        Script = Script & "" & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script = Script & "" & vbTab & "[DataModifica] [datetime] NOT NULL,"
        Script = Script & "" & vbTab & ") ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' This key is the same as in 2.5.9, written without tabs. It is overridden here so that the
    ''' 3.0.0 chain does not fall back to the 2.5.9 text.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_0_0() As String
        Dim Script As String

        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script = Script & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script = Script & "  ("
        Script = Script & "  [SIDOrganizzazione] ASC,"
        Script = Script & "  [SIDTipoHardware] ASC"
        Script = Script & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' The base 3.0.1, 3.0.2 and 3.0.3 methods each call down to this override. So schema versions
    ''' 3.0.0 to 3.0.3 all produce this script, printing "Versione 3.0.0".
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        MyBase.ScriptServicePack_3_0_0()

        ' The version is written into the PRINT messages through Version.ToString. New Version(3,
        ' 0, 0) gives three components, "3.0.0".
        Dim VersioneScript As New System.Version(3, 0, 0)
        Dim ColonneScript As String = ScriptCreazioneColonne_3_0_0()
        Dim ConstraintScript As String = ScriptAggiuntaConstraint_3_0_0()
        Dim Script As String

        Script = "  BEGIN TRANSACTION"
        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper() & "')"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Versione " & VersioneScript.ToString & " - Creazione oggetto " & NomeOggetto & "'"
        Script = Script & "       CREATE TABLE dbo." & NomeOggetto & ColonneScript & ConstraintScript
        Script = Script & "     END"
        Script = Script & "   ELSE"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Versione " & VersioneScript.ToString & " - Aggiornamento oggetto " & NomeOggetto & " - Nessuna modifica rispetto alla versione precedente'"
        Script = Script & "     END"
        Script = Script & " COMMIT"

        Return Script
    End Function

    ''' <summary>
    ''' Compared with 3.0.0, the description becomes nchar(100), and DataModifica no longer has a
    ''' trailing comma before the closing parenthesis. ScriptCreazioneColonne_3_5_1 in the base
    ''' falls back to this override.
    ''' </summary>
    Public Overrides Function ScriptCreazioneColonne_3_5_0() As String
        Dim Script As String

        Script = " ("
        Script = Script & "" & vbTab & "[SIDOrganizzazione] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[SIDTipoHardware] [uniqueidentifier] NOT NULL,"
        Script = Script & "" & vbTab & "[DescrizioneTipoHardware] [nchar](100) NOT NULL," 'Questa colonna deve essere autocompilata con il supporto alle lingue
        Script = Script & "" & vbTab & "[TipoIcona] [varbinary](MAX) NOT NULL,"
        Script = Script & "" & vbTab & "[SIDOperatoreModifica] [varbinary](85) NOT NULL,"
        Script = Script & "" & vbTab & "[DataModifica] [datetime] NOT NULL"
        Script = Script & "" & vbTab & ") ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' The key definition repeats the 3.0.0 one. Overriding it keeps the 3.5.0 script
    ''' self-contained instead of relying on ScriptAggiuntaConstraint_3_0_3 in the chain.
    ''' </summary>
    Public Overrides Function ScriptAggiuntaConstraint_3_5_0() As String
        Dim Script As String

        Script = " ALTER TABLE dbo." & NomeOggetto & " ADD CONSTRAINT"
        Script = Script & "  PK_" & NomeOggetto & " PRIMARY KEY CLUSTERED"
        Script = Script & "  ("
        Script = Script & "  [SIDOrganizzazione] ASC,"
        Script = Script & "  [SIDTipoHardware] ASC"
        Script = Script & "  ) WITH( STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"

        Return Script
    End Function

    ''' <summary>
    ''' Schema versions 3.5.0 and 3.5.1 end up here, the latter through the base
    ''' ScriptServicePack_3_5_1. Both print "Versione 3.5.0".
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        MyBase.ScriptServicePack_3_5_0()

        Dim VersioneScript As New System.Version(3, 5, 0)
        Dim ColonneScript As String = ScriptCreazioneColonne_3_5_0()
        Dim ConstraintScript As String = ScriptAggiuntaConstraint_3_5_0()
        Dim Script As String

        Script = "  BEGIN TRANSACTION"
        ' Since only creation is scripted, a TipiHardware table created by the 2.5.9 or 3.0.0
        ' script is left unchanged here. Only the "Nessuna modifica" message is printed.
        Script = Script & "   IF NOT EXISTS(select name from sys.objects where upper(name) = '" & NomeOggetto_inherited.ToUpper() & "')"
        Script = Script & "     BEGIN"
        Script = Script & "       PRINT 'Versione " & VersioneScript.ToString & " - Creazione oggetto " & NomeOggetto & "'"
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
