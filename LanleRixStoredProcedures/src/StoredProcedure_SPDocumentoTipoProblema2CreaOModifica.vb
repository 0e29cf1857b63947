Imports LanleRix.SharedLibraries

Public Class StoredProcedure_SPDocumentoTipoProblema2CreaOModifica
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' The base constructor runs first with the schema version, and only then are the inherited
    ''' fields set, so the script members below find them filled once construction ends.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' The scripts embed NomeOggetto in CREATE PROCEDURE, in both GRANTs and as the method part
        ' of EXTERNAL NAME, so this literal and the name of the CLR method have to agree.
        NomeOggetto_inherited = "SPDocumentoTipoProblema2CreaOModifica"
        ' Records 3.5.0 as the creation version, the same version named by the _3_5_0 suffix of
        ' the script functions overridden below.
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' The two GRANTs are joined by vbCr, a lone carriage return; T-SQL treats it as whitespace, so
    ''' the pair can also run as one batch.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            ' Gives FunzioniComuni35.UtentiPublic the right to see the procedure's metadata; that
            ' right alone does not let the principal run it.
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            ' Execute is limited here to FunzioniComuni35.SupervisoriLanleRix, unlike the
            ' SPShareATicket classes further down.
            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    ''' <summary>
    ''' The order and SQL types built here must match the CLR method's signature one to one, and
    ''' each OUTPUT parameter must be a ByRef argument on the .NET side; reordering a line without
    ''' changing the method breaks CREATE PROCEDURE.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' Each fragment starts with three spaces and all but the last end with a comma, so after
        ' the procedure name the text reads "]   @Ritorno [int] OUTPUT,   @StringaErrore ...".
        ' nvarchar(4000) is the largest fixed nvarchar size, and varbinary(max) lets
        ' @ImageDocumento carry up to 2 GB.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
          "   @SIDTipoProblema1 [uniqueidentifier]," & _
        "   @SIDTipoProblema2 [uniqueidentifier]," & _
         "   @SIDDocumento [uniqueidentifier]," & _
        "   @NomeDocumento [nvarchar](4000)," & _
      "   @IsLink [bit]," & _
     "   @ImageDocumento [varbinary](max)"

        ' The leading space keeps WITH apart from the last parameter type; EXTERNAL NAME lists
        ' assembly, class and method in that order, and EXECUTE AS OWNER runs the body under the
        ' procedure owner's identity.
        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        ' The statement holds no existence check or DROP, so it only succeeds where dbo has no
        ' object of this name yet; the result starts " CREATE PROCEDURE
        ' [dbo].[SPDocumentoTipoProblema2CreaOModifica]   @Ritorno [int] OUTPUT,".
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class

Public Class StoredProcedure_SPDocumentoTipoProblema3Elimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' Changing this literal changes every identifier the scripts produce at once, including
        ' the method looked up in LanleRix.Database.StoredProcedures.
        NomeOggetto_inherited = "SPDocumentoTipoProblema3Elimina"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            ' Same two-grant pattern, with the view-definition line first and the carriage return
            ' ending it.
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' @SIDTipoProblema3 sits between @SIDTipoProblema2 and @SIDDocumento, and that position
        ' has to match the CLR method's argument order; @SIDDocumento closes the list without a
        ' comma.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
          "   @SIDTipoProblema1 [uniqueidentifier]," & _
    "   @SIDTipoProblema2 [uniqueidentifier]," & _
        "   @SIDTipoProblema3 [uniqueidentifier]," & _
         "   @SIDDocumento [uniqueidentifier]"

        ' The procedure name appears a second time here, inside EXTERNAL NAME, so one call yields
        ' a text naming it twice.
        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        ' Example result: " CREATE PROCEDURE [dbo].[SPDocumentoTipoProblema3Elimina]   @Ritorno
        ' [int] OUTPUT, ... @SIDDocumento [uniqueidentifier] WITH EXECUTE AS OWNER AS EXTERNAL
        ' NAME
        ' [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[SPDocumentoTipoProblema3Elimina]".
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class

Public Class StoredProcedure_SPDocumentoTipoProblema2Elimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' The scripts build every bracketed identifier from this literal, so it must stay a plain
        ' procedure name.
        NomeOggetto_inherited = "SPDocumentoTipoProblema2Elimina"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            ' Execute again goes only to FunzioniComuni35.SupervisoriLanleRix, as for every
            ' SPDocumento class.
            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' Seven entries: two outputs first, then five inputs; dropping the comma after any middle
        ' fragment would fuse two parameter declarations.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
          "   @SIDTipoProblema1 [uniqueidentifier]," & _
        "   @SIDTipoProblema2 [uniqueidentifier]," & _
         "   @SIDDocumento [uniqueidentifier]"

        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        ' The text for this procedure is complete once ScriptCreazioneParametri_3_5_0 returns;
        ' this function only adds the CREATE prefix and the dbo schema.
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class

Public Class StoredProcedure_SPDocumentoTipoProblema3ModificaNome
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' Must equal the method name in LanleRix.Database.StoredProcedures, since EXTERNAL NAME
        ' reuses NomeOggetto as its method part.
        NomeOggetto_inherited = "SPDocumentoTipoProblema3ModificaNome"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' @NomeDocumento comes last and is the only nvarchar input, capped at 4000 characters; the
        ' three key parameters stay in level order before @SIDDocumento.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
          "   @SIDTipoProblema1 [uniqueidentifier]," & _
    "   @SIDTipoProblema2 [uniqueidentifier]," & _
        "   @SIDTipoProblema3 [uniqueidentifier]," & _
         "   @SIDDocumento [uniqueidentifier]," & _
        "   @NomeDocumento [nvarchar](4000)"

        ' Appended right after @NomeDocumento [nvarchar](4000) with a leading space, which
        ' separates the type from WITH.
        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class

Public Class StoredProcedure_SPDocumentoTipoProblema2ModificaNome
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' The literal differs from the TipoProblema3 variant only in its digit, and that digit
        ' also selects a different CLR method through EXTERNAL NAME.
        NomeOggetto_inherited = "SPDocumentoTipoProblema2ModificaNome"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' @SIDTipoProblema3 is absent here, so @SIDDocumento follows @SIDTipoProblema2 directly
        ' and @NomeDocumento closes the list.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
          "   @SIDTipoProblema1 [uniqueidentifier]," & _
        "   @SIDTipoProblema2 [uniqueidentifier]," & _
         "   @SIDDocumento [uniqueidentifier]," & _
        "   @NomeDocumento [nvarchar](4000)"

        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        ' Example start: " CREATE PROCEDURE [dbo].[SPDocumentoTipoProblema2ModificaNome]
        ' @Ritorno [int] OUTPUT," followed by the remaining seven declarations.
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class

Public Class StoredProcedure_SPDocumentoTipoProblema1ModificaNome
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' Used in CREATE PROCEDURE, both GRANTs and EXTERNAL NAME through NomeOggetto.
        NomeOggetto_inherited = "SPDocumentoTipoProblema1ModificaNome"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' With a single type key the list is one entry shorter than the TipoProblema2 ModificaNome
        ' list, which the CLR method's arity must mirror.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
          "   @SIDTipoProblema1 [uniqueidentifier]," & _
         "   @SIDDocumento [uniqueidentifier]," & _
        "   @NomeDocumento [nvarchar](4000)"

        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        ' Needs no argument and reads no state other than NomeOggetto, so repeated calls return
        ' the same text.
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class

Public Class StoredProcedure_SPDocumentoTipoProblema1Elimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' Creation version and type are set the same way as in every class, so only this literal
        ' sets this class's scripts apart from the other Elimina classes.
        NomeOggetto_inherited = "SPDocumentoTipoProblema1Elimina"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' Four shared entries plus two keys; @SIDDocumento has no trailing comma because the WITH
        ' clause is appended next.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
          "   @SIDTipoProblema1 [uniqueidentifier]," & _
         "   @SIDDocumento [uniqueidentifier]"

        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        ' Result ends with
        ' "[LanleRix.Database.StoredProcedures].[SPDocumentoTipoProblema1Elimina]", the closing
        ' bracket coming from the parameter function.
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class

Public Class StoredProcedure_SPDocumentoTipoProblema1CreaOModifica
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPDocumentoTipoProblema1CreaOModifica"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            ' Like the other SPDocumento classes, execute is not given to
            ' FunzioniComuni35.UtentiPublic, which only receives view definition.
            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' @IsLink is a bit, so it takes 0, 1 or NULL, and any other number is converted to 1;
        ' @ImageDocumento as varbinary(max) is the only binary parameter and closes the list.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
          "   @SIDTipoProblema1 [uniqueidentifier]," & _
         "   @SIDDocumento [uniqueidentifier]," & _
        "   @NomeDocumento [nvarchar](4000)," & _
    "   @IsLink [bit]," & _
   "   @ImageDocumento [varbinary](max)"

        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        ' Example start: " CREATE PROCEDURE [dbo].[SPDocumentoTipoProblema1CreaOModifica]
        ' @Ritorno [int] OUTPUT,".
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class

''' <summary>
''' The first SPShareATicket class; its ten-parameter list is identical in every SPShareATicket
''' class, so they differ only in the name and the CLR method it selects.
''' </summary>
Public Class StoredProcedure_SPShareATicketAssignedToMe
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' This name picks the CLR method; the parameter text is the same as in its sibling
        ' classes.
        NomeOggetto_inherited = "SPShareATicketAssignedToMe"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            ' In the SPShareATicket classes both grants go to FunzioniComuni35.UtentiPublic.
            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            ' Execute goes to FunzioniComuni35.UtentiPublic here, not to
            ' FunzioniComuni35.SupervisoriLanleRix as in the SPDocumento classes.
            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' @AnnoRiferimento is a smallint, range -32768 to 32767, so four-digit years fit;
        ' @NumeroChiamata is an int up to 2147483647; @TestoWorkInfo uses nvarchar(MAX), written
        ' in capitals but the same as max.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoChiamata [uniqueidentifier]," & _
              "   @AnnoRiferimento [smallint]," & _
                "   @NumeroChiamata [int]," & _
                  "   @SIDPostazione [uniqueidentifier]," & _
                    "   @TestoWorkInfo [nvarchar](MAX)," & _
                        "   @SwPublic [bit]"

        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        ' Example start: " CREATE PROCEDURE [dbo].[SPShareATicketAssignedToMe]   @Ritorno [int]
        ' OUTPUT,".
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class

''' <summary>
''' Same ten parameters and the same grants as the AssignedToMe class; only the name differs.
''' </summary>
Public Class StoredProcedure_SPShareATicketSharedWithMe
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' Selects a different CLR method than AssignedToMe with an identical parameter list, so
        ' both methods must share one signature.
        NomeOggetto_inherited = "SPShareATicketSharedWithMe"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' Any change to this list has to be mirrored in every SPShareATicket class and in each
        ' matching CLR method, because the lists are copied rather than shared.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoChiamata [uniqueidentifier]," & _
              "   @AnnoRiferimento [smallint]," & _
                "   @NumeroChiamata [int]," & _
                  "   @SIDPostazione [uniqueidentifier]," & _
                    "   @TestoWorkInfo [nvarchar](MAX)," & _
                        "   @SwPublic [bit]"

        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class

''' <summary>
''' Another SPShareATicket variant with the shared ten-parameter list.
''' </summary>
Public Class StoredProcedure_SPShareATicketOnAnEnterpriseServiceImConnectedWith
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' The longest literal here; it appears in full both in CREATE PROCEDURE and in EXTERNAL
        ' NAME.
        NomeOggetto_inherited = "SPShareATicketOnAnEnterpriseServiceImConnectedWith"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' @SwPublic, a bit, closes the list; as with other bit parameters, any nonzero value
        ' passed in becomes 1.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoChiamata [uniqueidentifier]," & _
              "   @AnnoRiferimento [smallint]," & _
                "   @NumeroChiamata [int]," & _
                  "   @SIDPostazione [uniqueidentifier]," & _
                    "   @TestoWorkInfo [nvarchar](MAX)," & _
                        "   @SwPublic [bit]"

        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class

''' <summary>
''' Same list and grants as its SPShareATicket siblings.
''' </summary>
Public Class StoredProcedure_SPShareATicketOnAnEnterpriseServiceIOwn
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' Identifies both the dbo procedure and its CLR method.
        NomeOggetto_inherited = "SPShareATicketOnAnEnterpriseServiceIOwn"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' @SIDPostazione is the fourth uniqueidentifier input, after @SIDOrganizzazione,
        ' @SIDTipoChiamata and the two number parameters.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoChiamata [uniqueidentifier]," & _
              "   @AnnoRiferimento [smallint]," & _
                "   @NumeroChiamata [int]," & _
                  "   @SIDPostazione [uniqueidentifier]," & _
                    "   @TestoWorkInfo [nvarchar](MAX)," & _
                        "   @SwPublic [bit]"

        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class

''' <summary>
''' SPShareATicket variant with the shared list; execute goes to FunzioniComuni35.UtentiPublic.
''' </summary>
Public Class StoredProcedure_SPShareATicketOnAWorkstationIAssist
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' Only the name sets this class's output apart from the other SPShareATicket classes.
        NomeOggetto_inherited = "SPShareATicketOnAWorkstationIAssist"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' Ten entries, two of them outputs; the CLR method needs ten arguments in the same order.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoChiamata [uniqueidentifier]," & _
              "   @AnnoRiferimento [smallint]," & _
                "   @NumeroChiamata [int]," & _
                  "   @SIDPostazione [uniqueidentifier]," & _
                    "   @TestoWorkInfo [nvarchar](MAX)," & _
                        "   @SwPublic [bit]"

        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class

''' <summary>
''' SPShareATicket variant with the shared ten-parameter list.
''' </summary>
Public Class StoredProcedure_SPShareATicketOnAWorkstationIOwn
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' Feeds CREATE PROCEDURE, both GRANTs and the method part of EXTERNAL NAME.
        NomeOggetto_inherited = "SPShareATicketOnAWorkstationIOwn"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' @TestoWorkInfo as nvarchar(MAX) has no 4000-character cap, unlike @StringaErrore above
        ' it.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoChiamata [uniqueidentifier]," & _
              "   @AnnoRiferimento [smallint]," & _
                "   @NumeroChiamata [int]," & _
                  "   @SIDPostazione [uniqueidentifier]," & _
                    "   @TestoWorkInfo [nvarchar](MAX)," & _
                        "   @SwPublic [bit]"

        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class

''' <summary>
''' SPShareATicket variant with the shared list and grants.
''' </summary>
Public Class StoredProcedure_SPShareATicketOnAnHardwareObjectIAssist
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' Names both the procedure in dbo and the CLR method that EXTERNAL NAME binds.
        NomeOggetto_inherited = "SPShareATicketOnAnHardwareObjectIAssist"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' The order @SIDTipoChiamata, @AnnoRiferimento, @NumeroChiamata matches every other
        ' SPShareATicket list, so the classes stay interchangeable apart from the name.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoChiamata [uniqueidentifier]," & _
              "   @AnnoRiferimento [smallint]," & _
                "   @NumeroChiamata [int]," & _
                  "   @SIDPostazione [uniqueidentifier]," & _
                    "   @TestoWorkInfo [nvarchar](MAX)," & _
                        "   @SwPublic [bit]"

        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class

''' <summary>
''' The last SPShareATicket variant, again with the shared ten-parameter list and both grants to
''' FunzioniComuni35.UtentiPublic.
''' </summary>
Public Class StoredProcedure_SPShareATicketOnAnHardwareObjectIOwn
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' Must match a method of LanleRix.Database.StoredProcedures for CREATE PROCEDURE to bind.
        NomeOggetto_inherited = "SPShareATicketOnAnHardwareObjectIOwn"
        VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Stringa As String

            Stringa = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            Stringa = Stringa & _
                "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            ScriptGrant = Stringa
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim Stringa As String

        Stringa = ""

        ' As in every class, @Ritorno and @StringaErrore come first as OUTPUT parameters, ahead of
        ' the inputs.
        Stringa = Stringa & _
                   "   @Ritorno [int] OUTPUT," & _
              "   @StringaErrore [nvarchar](4000) OUTPUT," & _
            "   @SwTestaDirittiEsecuzione [bit]," & _
          "   @SIDOrganizzazione [uniqueidentifier]," & _
            "   @SIDTipoChiamata [uniqueidentifier]," & _
              "   @AnnoRiferimento [smallint]," & _
                "   @NumeroChiamata [int]," & _
                  "   @SIDPostazione [uniqueidentifier]," & _
                    "   @TestoWorkInfo [nvarchar](MAX)," & _
                        "   @SwPublic [bit]"

        Stringa = Stringa & " WITH EXECUTE AS OWNER" & _
                            " AS" & _
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & _
                            NomeOggetto & _
                            "]"

        ScriptCreazioneParametri_3_5_0 = Stringa

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        Dim Stringa As String

        ' Example end: "...   @SwPublic [bit] WITH EXECUTE AS OWNER AS EXTERNAL NAME
        ' [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[SPShareATicketOnAnHardwareObjectIOwn]".
        Stringa = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

        ScriptServicePack_3_5_0 = Stringa

    End Function

End Class
