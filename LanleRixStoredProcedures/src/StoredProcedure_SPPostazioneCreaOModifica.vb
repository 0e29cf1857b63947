''' <summary>
''' Describes a CLR stored procedure as a database element, and produces the T-SQL that grants
''' rights on it and creates it for each schema version it supports. The constructor passes the
''' schema version to the base class and records the object type, the name and the version in which
''' the object was introduced. The grant script and every create script embed NomeOggetto. Each
''' ScriptServicePack_X method puts a CREATE PROCEDURE header in front of the text from the matching
''' ScriptCreazioneParametri_X method. That text lists the parameters for that version and binds the
''' procedure to a method in the LanleRixDatabase assembly.
''' </summary>
Public Class StoredProcedure_SPPostazioneCreaOModifica
    Inherits ElementoDatabaseGenerico

#Region "Costruttore"

    ''' <summary>
    ''' VersioneSchema goes straight to the base constructor. This class does nothing else with it,
    ''' so the version-specific methods below take no part in choosing which script applies.
    ''' </summary>
    Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        ' Sets the type as stored procedure, so code that handles elements generically can treat
        ' this one as a procedure and not as another kind of database object.
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE

        ' This text must equal the name of the method in the LanleRix.Database.StoredProcedures class
        ' of the LanleRixDatabase assembly, because EXTERNAL NAME binds to it.
        NomeOggetto_inherited = "SPPostazioneCreaOModifica"

        ' Records 2.5.0 as the schema version in which this procedure was introduced. It is kept
        ' apart from the VersioneSchema given to the constructor.
        VersioneDiCreazione_inherited = New Version("2.5.0")

    End Sub

#End Region

#Region "Metodi Privati"

    ''' <summary>
    ''' Returns two GRANT statements joined by a carriage return. The first lets the public users
    ''' role see the definition. The second lets the supervisors, operators and call centre roles
    ''' execute the procedure.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim RitornoScript As String

            ' vbCr is a bare carriage return with no line feed. It is the only separator between
            ' the two statements, so whatever runs the script must accept it as a statement break.
            RitornoScript = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            'FIXED 2.5.9: aggiunto call center
            RitornoScript = RitornoScript & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"

            Return RitornoScript

        End Get
    End Property

#Region "Script di creazione"

    ''' <summary>
    ''' Builds the 2.5.9 parameter list as one line with no line breaks. Each fragment starts with
    ''' spaces, which keep the tokens apart when appended, and ends with a comma, except the last
    ''' parameter. The first two parameters are outputs that return a status code and an error text.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        Dim RitornoScript As String = ""

        RitornoScript &= "   @Ritorno [int] OUTPUT,"
        RitornoScript &= "   @StringaErrore [nvarchar](4000) OUTPUT,"

        RitornoScript &= "   @SIDOrganizzazione [uniqueidentifier],"
        RitornoScript &= "   @SIDArea [uniqueidentifier],"
        RitornoScript &= "   @SIDSito [uniqueidentifier],"
        RitornoScript &= "   @SIDBuilding [uniqueidentifier],"
        RitornoScript &= "   @SIDPiano [uniqueidentifier],"
        RitornoScript &= "   @SIDRoom [uniqueidentifier],"
        RitornoScript &= "   @SIDPostazione [uniqueidentifier] OUTPUT,"
        RitornoScript &= "   @DescrizionePostazione [nvarchar](4000),"
        RitornoScript &= "   @UtenteDominioAssociato [nvarchar](4000),"

        RitornoScript &= "   @Telefono [nvarchar](4000),"
        RitornoScript &= "   @EMail [nvarchar](4000),"

        ' This is the last parameter, so it has no trailing comma. A comma here would leave an
        ' empty slot before the WITH clause and make the statement invalid.
        RitornoScript &= "   @NotePostazione [nvarchar](MAX)"

        ' EXECUTE AS OWNER runs the procedure under the identity of its owner, not the caller. The
        ' rights granted in ScriptGrant therefore control who may call it, not what it may touch.
        RitornoScript &= " WITH EXECUTE AS OWNER"
        RitornoScript &= " AS"
        ' SQL Server binds a CLR procedure by assembly, class and method. The number, order and
        ' types of the parameters above must match that method's signature, or CREATE PROCEDURE
        ' fails.
        RitornoScript &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RitornoScript

    End Function

    ''' <summary>
    ''' Puts the header in front of the 2.5.9 parameter list. T-SQL accepts a parameter list without
    ''' surrounding parentheses, so the list follows the bracketed name directly.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String

        Dim StringaScript As String

        ' With the name set in the constructor, the result begins " CREATE PROCEDURE
        ' [dbo].[SPPostazioneCreaOModifica]   @Ritorno [int] OUTPUT,". As a CREATE, it succeeds
        ' only where no dbo procedure of that name exists yet.
        StringaScript = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()

        Return StringaScript

    End Function

    ''' <summary>
    ''' Produces text identical to the 2.5.9 list: the same thirteen parameters in the same order,
    ''' with the same WITH and EXTERNAL NAME clauses.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Dim RitornoScript As String = ""

        RitornoScript &= "   @Ritorno [int] OUTPUT,"
        RitornoScript &= "   @StringaErrore [nvarchar](4000) OUTPUT,"

        RitornoScript &= "   @SIDOrganizzazione [uniqueidentifier],"
        RitornoScript &= "   @SIDArea [uniqueidentifier],"
        RitornoScript &= "   @SIDSito [uniqueidentifier],"
        RitornoScript &= "   @SIDBuilding [uniqueidentifier],"
        RitornoScript &= "   @SIDPiano [uniqueidentifier],"
        RitornoScript &= "   @SIDRoom [uniqueidentifier],"
        RitornoScript &= "   @SIDPostazione [uniqueidentifier] OUTPUT,"
        RitornoScript &= "   @DescrizionePostazione [nvarchar](4000),"
        RitornoScript &= "   @UtenteDominioAssociato [nvarchar](4000),"

        RitornoScript &= "   @Telefono [nvarchar](4000),"
        RitornoScript &= "   @EMail [nvarchar](4000),"

        RitornoScript &= "   @NotePostazione [nvarchar](MAX)"

        RitornoScript &= " WITH EXECUTE AS OWNER"
        RitornoScript &= " AS"
        RitornoScript &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RitornoScript

    End Function

    ''' <summary>
    ''' Builds the 3.0.0 CREATE statement the same way as the 2.5.9 one, from the 3.0.0 parameter
    ''' list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String

        Dim StringaScript As String

        StringaScript = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()

        Return StringaScript

    End Function

    ''' <summary>
    ''' Compared with 3.0.0, this version splits the station identifier into an input and an output.
    ''' It adds the Contenitore flag and five more telephone fields. The list grows to twenty
    ''' parameters, and NotePostazione stays last.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String

        Dim RitornoScript As String = ""

        RitornoScript &= "   @Ritorno [int] OUTPUT,"
        RitornoScript &= "   @StringaErrore [nvarchar](4000) OUTPUT,"

        RitornoScript &= "   @SIDOrganizzazione [uniqueidentifier],"
        RitornoScript &= "   @SIDArea [uniqueidentifier],"
        RitornoScript &= "   @SIDSito [uniqueidentifier],"
        RitornoScript &= "   @SIDBuilding [uniqueidentifier],"
        RitornoScript &= "   @SIDPiano [uniqueidentifier],"
        RitornoScript &= "   @SIDRoom [uniqueidentifier],"
        ' The station identifier now arrives as a plain input. The new O_ parameter below is the
        ' only one that returns it, so this version has three OUTPUT parameters.
        RitornoScript &= "   @I_SIDPostazione [uniqueidentifier],"
        RitornoScript &= "   @O_SIDPostazione [uniqueidentifier] OUTPUT,"
        RitornoScript &= "   @Contenitore [bit],"

        RitornoScript &= "   @DescrizionePostazione [nvarchar](4000),"
        RitornoScript &= "   @UtenteDominioAssociato [nvarchar](4000),"

        RitornoScript &= "   @Telefono [nvarchar](4000),"
        RitornoScript &= "   @Telefono2 [nvarchar](4000),"
        RitornoScript &= "   @TelefonoMobile [nvarchar](4000),"
        RitornoScript &= "   @TelefonoFax [nvarchar](4000),"
        RitornoScript &= "   @TelefonoAbitazione [nvarchar](4000),"
        RitornoScript &= "   @TelefonoAbitazione2 [nvarchar](4000),"

        RitornoScript &= "   @EMail [nvarchar](4000),"

        RitornoScript &= "   @NotePostazione [nvarchar](MAX)"



        RitornoScript &= " WITH EXECUTE AS OWNER"
        RitornoScript &= " AS"
        RitornoScript &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RitornoScript

    End Function

    ''' <summary>
    ''' Builds the 3.0.1 CREATE statement from the 3.0.1 parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_1() As String

        Dim StringaScript As String

        StringaScript = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()

        Return StringaScript

    End Function

    ''' <summary>
    ''' Extends the 3.0.1 list with three cost centre identifiers, the AttivaAssistenza flag,
    ''' contract, priority, coverage and support group identifiers, and three pairs of flag
    ''' identifier and flag note. That makes thirty-seven parameters in all.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String

        Dim RitornoScript As String = ""

        RitornoScript &= "   @Ritorno [int] OUTPUT,"
        RitornoScript &= "   @StringaErrore [nvarchar](4000) OUTPUT,"

        RitornoScript &= "   @SIDOrganizzazione [uniqueidentifier],"
        RitornoScript &= "   @SIDArea [uniqueidentifier],"
        RitornoScript &= "   @SIDSito [uniqueidentifier],"
        RitornoScript &= "   @SIDBuilding [uniqueidentifier],"
        RitornoScript &= "   @SIDPiano [uniqueidentifier],"
        RitornoScript &= "   @SIDRoom [uniqueidentifier],"
        RitornoScript &= "   @I_SIDPostazione [uniqueidentifier],"
        RitornoScript &= "   @O_SIDPostazione [uniqueidentifier] OUTPUT,"
        RitornoScript &= "   @Contenitore [bit],"

        RitornoScript &= "   @DescrizionePostazione [nvarchar](4000),"
        RitornoScript &= "   @UtenteDominioAssociato [nvarchar](4000),"

        RitornoScript &= "   @Telefono [nvarchar](4000),"
        RitornoScript &= "   @Telefono2 [nvarchar](4000),"
        RitornoScript &= "   @TelefonoMobile [nvarchar](4000),"
        RitornoScript &= "   @TelefonoFax [nvarchar](4000),"
        RitornoScript &= "   @TelefonoAbitazione [nvarchar](4000),"
        RitornoScript &= "   @TelefonoAbitazione2 [nvarchar](4000),"

        RitornoScript &= "   @EMail [nvarchar](4000),"

        RitornoScript &= "   @SIDCentroCosto [uniqueidentifier],"
        RitornoScript &= "   @SIDCentroSubCosto [uniqueidentifier],"
        RitornoScript &= "   @SIDCentroSubSubCosto [uniqueidentifier],"

        ' The bracket around the type name ends the parameter name, so the missing space before
        ' [bit] still gives a valid declaration.
        RitornoScript &= "   @AttivaAssistenza[bit],"

        RitornoScript &= "   @SIDContratto [uniqueidentifier],"
        RitornoScript &= "   @SIDPriorità [uniqueidentifier],"
        RitornoScript &= "   @SIDCopertura [uniqueidentifier],"
        RitornoScript &= "   @SIDGruppoSupporto [uniqueidentifier],"

        ' The three flag slots use the same pattern: an identifier followed by a note of unlimited
        ' length. The CLR method must take them in the same interleaved order.
        RitornoScript &= "   @SIDFlag1Postazione [uniqueidentifier],"
        RitornoScript &= "   @NoteFlag1Postazione [nvarchar](MAX),"
        RitornoScript &= "   @SIDFlag2Postazione [uniqueidentifier],"
        RitornoScript &= "   @NoteFlag2Postazione [nvarchar](MAX),"
        RitornoScript &= "   @SIDFlag3Postazione [uniqueidentifier],"
        RitornoScript &= "   @NoteFlag3Postazione [nvarchar](MAX),"

        RitornoScript &= "   @NotePostazione [nvarchar](MAX)"

        RitornoScript &= " WITH EXECUTE AS OWNER"
        RitornoScript &= " AS"
        RitornoScript &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RitornoScript

    End Function

    ''' <summary>
    ''' Builds the 3.0.2 CREATE statement from the 3.0.2 parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String

        Dim StringaScript As String

        StringaScript = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_0_2()

        Return StringaScript

    End Function

    ''' <summary>
    ''' Extends the 3.0.2 list with a rights-check switch and a public switch. It also adds type,
    ''' company number, prefix, role, user image, department, automatic update, manager, support
    ''' supplier, two support group types and a final CustomValues XML document, for fifty-two
    ''' parameters.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim RitornoScript As String = ""

        RitornoScript &= "   @Ritorno [int] OUTPUT,"
        RitornoScript &= "   @StringaErrore [nvarchar](4000) OUTPUT,"

        ' SwTestaDirittiEsecuzione sits third, between the two outputs and the location
        ' identifiers, so every later position differs from the 3.0.2 signature.
        RitornoScript &= "   @SwTestaDirittiEsecuzione [bit],"

        RitornoScript &= "   @SIDOrganizzazione [uniqueidentifier],"
        RitornoScript &= "   @SIDArea [uniqueidentifier],"
        RitornoScript &= "   @SIDSito [uniqueidentifier],"
        RitornoScript &= "   @SIDBuilding [uniqueidentifier],"
        RitornoScript &= "   @SIDPiano [uniqueidentifier],"
        RitornoScript &= "   @SIDRoom [uniqueidentifier],"
        RitornoScript &= "   @I_SIDPostazione [uniqueidentifier],"
        RitornoScript &= "   @O_SIDPostazione [uniqueidentifier] OUTPUT,"

        RitornoScript &= "   @SwPublic [bit],"

        RitornoScript &= "   @SIDTipoPostazione [uniqueidentifier],"
        RitornoScript &= "   @MatricolaAziendale [nvarchar](4000),"
        RitornoScript &= "   @Prefisso [nvarchar](4000),"

        RitornoScript &= "   @DescrizionePostazione [nvarchar](4000),"
        RitornoScript &= "   @Ruolo [nvarchar](4000),"
        RitornoScript &= "   @UtenteDominioAssociato [nvarchar](4000),"
        ' varbinary(max) passes the image as raw bytes of unlimited length, unlike every other
        ' parameter here, which is text, a bit or an identifier.
        RitornoScript &= "   @ImmagineUtente [varbinary](max),"

        RitornoScript &= "   @Telefono [nvarchar](4000),"
        RitornoScript &= "   @Telefono2 [nvarchar](4000),"
        RitornoScript &= "   @TelefonoMobile [nvarchar](4000),"
        RitornoScript &= "   @TelefonoFax [nvarchar](4000),"
        RitornoScript &= "   @TelefonoAbitazione [nvarchar](4000),"
        RitornoScript &= "   @TelefonoAbitazione2 [nvarchar](4000),"

        RitornoScript &= "   @EMail [nvarchar](4000),"

        RitornoScript &= "   @Dipartimento [nvarchar](4000),"
        RitornoScript &= "   @SIDCentroCosto [uniqueidentifier],"
        RitornoScript &= "   @SIDCentroSubCosto [uniqueidentifier],"
        RitornoScript &= "   @SIDCentroSubSubCosto [uniqueidentifier],"

        RitornoScript &= "   @AttivaAssistenza [bit],"
        RitornoScript &= "   @AttivaAggiornamentoAutomatico [bit],"

        RitornoScript &= "   @SIDPostazioneManager [uniqueidentifier],"

        RitornoScript &= "   @SIDFornitoreSupporto [uniqueidentifier],"
        RitornoScript &= "   @SIDContratto [uniqueidentifier],"
        RitornoScript &= "   @SIDPriorità [uniqueidentifier],"
        RitornoScript &= "   @SIDCopertura [uniqueidentifier],"

        RitornoScript &= "   @SIDTipoGruppoSupporto1 [uniqueidentifier],"
        RitornoScript &= "   @SIDTipoGruppoSupporto2 [uniqueidentifier],"
        RitornoScript &= "   @SIDGruppoSupporto [uniqueidentifier],"

        RitornoScript &= "   @SIDFlag1Postazione [uniqueidentifier],"
        RitornoScript &= "   @NoteFlag1Postazione [nvarchar](MAX),"
        RitornoScript &= "   @SIDFlag2Postazione [uniqueidentifier],"
        RitornoScript &= "   @NoteFlag2Postazione [nvarchar](MAX),"
        RitornoScript &= "   @SIDFlag3Postazione [uniqueidentifier],"
        RitornoScript &= "   @NoteFlag3Postazione [nvarchar](MAX),"

        ' NotePostazione is no longer last from this version on, so it now ends with a comma and
        ' CustomValues closes the list.
        RitornoScript &= "   @NotePostazione [nvarchar](MAX),"

        RitornoScript &= "   @CustomValues [xml]"

        RitornoScript &= " WITH EXECUTE AS OWNER"
        RitornoScript &= " AS"
        RitornoScript &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RitornoScript

    End Function

    ''' <summary>
    ''' Builds the 3.5.0 CREATE statement from the 3.5.0 parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim StringaScript As String

        StringaScript = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        Return StringaScript

    End Function

    ''' <summary>
    ''' Extends the 3.5.0 list with three parameters, for fifty-five in all: a default-station
    ''' switch after the role, a SIP address after the e-mail, and an expiry date just before
    ''' CustomValues.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_1() As String

        Dim RitornoScript As String = ""

        RitornoScript &= "   @Ritorno [int] OUTPUT,"
        RitornoScript &= "   @StringaErrore [nvarchar](4000) OUTPUT,"

        RitornoScript &= "   @SwTestaDirittiEsecuzione [bit],"

        RitornoScript &= "   @SIDOrganizzazione [uniqueidentifier],"
        RitornoScript &= "   @SIDArea [uniqueidentifier],"
        RitornoScript &= "   @SIDSito [uniqueidentifier],"
        RitornoScript &= "   @SIDBuilding [uniqueidentifier],"
        RitornoScript &= "   @SIDPiano [uniqueidentifier],"
        RitornoScript &= "   @SIDRoom [uniqueidentifier],"
        RitornoScript &= "   @I_SIDPostazione [uniqueidentifier],"
        RitornoScript &= "   @O_SIDPostazione [uniqueidentifier] OUTPUT,"

        RitornoScript &= "   @SwPublic [bit],"

        RitornoScript &= "   @SIDTipoPostazione [uniqueidentifier],"
        RitornoScript &= "   @MatricolaAziendale [nvarchar](4000),"
        RitornoScript &= "   @Prefisso [nvarchar](4000),"

        RitornoScript &= "   @DescrizionePostazione [nvarchar](4000),"
        RitornoScript &= "   @Ruolo [nvarchar](4000),"

        ' The new switch goes in the middle of the list, not at the end, so each parameter after
        ' it moves one position compared with 3.5.0.
        RitornoScript &= "   @SwPostazionePredefinita [bit],"

        RitornoScript &= "   @UtenteDominioAssociato [nvarchar](4000),"
        RitornoScript &= "   @ImmagineUtente [varbinary](max),"

        RitornoScript &= "   @Telefono [nvarchar](4000),"
        RitornoScript &= "   @Telefono2 [nvarchar](4000),"
        RitornoScript &= "   @TelefonoMobile [nvarchar](4000),"
        RitornoScript &= "   @TelefonoFax [nvarchar](4000),"
        RitornoScript &= "   @TelefonoAbitazione [nvarchar](4000),"
        RitornoScript &= "   @TelefonoAbitazione2 [nvarchar](4000),"

        RitornoScript &= "   @EMail [nvarchar](4000),"
        RitornoScript &= "   @SIP [nvarchar](4000),"

        RitornoScript &= "   @Dipartimento [nvarchar](4000),"
        RitornoScript &= "   @SIDCentroCosto [uniqueidentifier],"
        RitornoScript &= "   @SIDCentroSubCosto [uniqueidentifier],"
        RitornoScript &= "   @SIDCentroSubSubCosto [uniqueidentifier],"

        RitornoScript &= "   @AttivaAssistenza [bit],"
        RitornoScript &= "   @AttivaAggiornamentoAutomatico [bit],"

        RitornoScript &= "   @SIDPostazioneManager [uniqueidentifier],"

        RitornoScript &= "   @SIDFornitoreSupporto [uniqueidentifier],"
        RitornoScript &= "   @SIDContratto [uniqueidentifier],"
        RitornoScript &= "   @SIDPriorità [uniqueidentifier],"
        RitornoScript &= "   @SIDCopertura [uniqueidentifier],"

        RitornoScript &= "   @SIDTipoGruppoSupporto1 [uniqueidentifier],"
        RitornoScript &= "   @SIDTipoGruppoSupporto2 [uniqueidentifier],"
        RitornoScript &= "   @SIDGruppoSupporto [uniqueidentifier],"

        RitornoScript &= "   @SIDFlag1Postazione [uniqueidentifier],"
        RitornoScript &= "   @NoteFlag1Postazione [nvarchar](MAX),"
        RitornoScript &= "   @SIDFlag2Postazione [uniqueidentifier],"
        RitornoScript &= "   @NoteFlag2Postazione [nvarchar](MAX),"
        RitornoScript &= "   @SIDFlag3Postazione [uniqueidentifier],"
        RitornoScript &= "   @NoteFlag3Postazione [nvarchar](MAX),"

        RitornoScript &= "   @NotePostazione [nvarchar](MAX),"

        ' The expiry date uses datetime, the only date-typed parameter in any version of this
        ' procedure.
        RitornoScript &= "   @DataScadenzaElemento [datetime],"

        'ADD 2.5.17 --> Integrare parametro xml CustomValues nella creazione/modifica manuale
        RitornoScript &= "   @CustomValues [xml]"

        RitornoScript &= " WITH EXECUTE AS OWNER"
        RitornoScript &= " AS"
        RitornoScript &= " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"

        Return RitornoScript

    End Function

    ''' <summary>
    ''' Builds the 3.5.1 CREATE statement from the 3.5.1 parameter list. It is the newest signature
    ''' this class produces.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_1() As String

        Dim StringaScript As String

        ' Like every ScriptServicePack method here, it only concatenates the header and the
        ' parameter list. Any change to the signature belongs in ScriptCreazioneParametri_3_5_1
        ' and in the CLR method it binds to.
        StringaScript = " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_1()

        Return StringaScript

    End Function

#End Region

#End Region

End Class
