' Each class below describes one SQL Server stored procedure backed by a CLR method, and produces
' the T-SQL text needed to create it and grant access to it for each schema version it supports.
' The constructor passes the schema version to ElementoDatabaseGenerico and fills the inherited
' type, name and creation-version fields. NomeOggetto() then feeds that name into every script.
' For each version, ScriptServicePack_x prepends "CREATE PROCEDURE [dbo].[name]" to the text from
' the matching ScriptCreazioneParametri_x, which supplies the parameter list and the EXTERNAL NAME
' binding. ScriptGrant builds the permission statements that are run after the procedure exists.
#Region "StoredProcedure_SPOrganizzazioneAttivaDisattivaAssistenza"
''' <summary>
''' Stored procedure SPOrganizzazioneAttivaDisattivaAssistenza. It overrides scripts for 2.5.9,
''' 3.0.0, 3.0.3 and 3.5.0, and its signature changes at 3.0.3 and again at 3.5.0.
''' </summary>
Public Class StoredProcedure_SPOrganizzazioneAttivaDisattivaAssistenza
    Inherits ElementoDatabaseGenerico

    ''' <summary>
    ''' MyBase.New runs first, so the base receives the schema version before the three inherited
    ''' fields are assigned. Every script built later reads the name through NomeOggetto().
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPOrganizzazioneAttivaDisattivaAssistenza"
        ' The creation version is recorded as 2.5.0, while the earliest version-specific script in
        ' this class is 2.5.9.
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' I comandi GRANT sono concatenati in ordine di esecuzione e vengono
    ''' generalmente chiamati alla fine di uno script di chiamata.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sScriptGrant As String

            ' The first statement grants only metadata visibility to UtentiPublic. The trailing
            ' vbCr (a carriage return, not CR+LF) keeps it separate from the execute grant
            ' appended next.
            sScriptGrant = "grant view definition on [dbo].[" & NomeOggetto() & "] " _
                & "to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            ' Execute permission goes only to SupervisoriLanleRix. With the name above, the result
            ' is two statements: "grant view definition on
            ' [dbo].[SPOrganizzazioneAttivaDisattivaAssistenza] to [...]" then vbCr then "grant
            ' execute on [dbo].[SPOrganizzazioneAttivaDisattivaAssistenza] to [...]".
            sScriptGrant = sScriptGrant & "grant execute on [dbo].[" & NomeOggetto() & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return sScriptGrant

        End Get
    End Property


#Region "Scripts per la versione 2.5.9.nnn"

    ''' <summary>
    ''' Each fragment begins with spaces and all but the last parameter end with a comma, so plain
    ''' concatenation yields a valid list. EXTERNAL NAME binds the procedure to a method with the
    ''' same name as NomeOggetto() in class LanleRix.Database.StoredProcedures of assembly
    ''' LanleRixDatabase. That method's parameters must match this list in count, order and type.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim sRit As String
        sRit = "   @Ritorno [int] OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @AttivaAssistenzaHardware [bit]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto() & "]"
        Return sRit

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim sRit As String
        sRit = " CREATE PROCEDURE [dbo].[" & NomeOggetto() & "]" & ScriptCreazioneParametri_2_5_9()
        Return sRit
    End Function

#End Region

#Region "Scripts per la versione 3.0.0.nnn"

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim sRit As String
        sRit = "   @Ritorno [int] OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @AttivaAssistenzaHardware [bit]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto() & "]"
        Return sRit

    End Function

    ''' <summary>
    ''' The same CREATE prefix is built over the 3.0.0 parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim sRit As String
        sRit = " CREATE PROCEDURE [dbo].[" & NomeOggetto() & "]" & ScriptCreazioneParametri_3_0_0()
        Return sRit
    End Function

#End Region

#Region "Scripts per la versione 3.0.3.nnn"

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Dim sRit As String
        sRit = "   @Ritorno [int] OUTPUT," _
             & "   @StringaErrore [nvarchar](4000) OUTPUT," _
             & "   @SIDOrganizzazione [uniqueidentifier]," _
             & "   @AttivaAssistenzaHardware [bit]" _
             & " WITH EXECUTE AS OWNER" _
             & " AS" _
             & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto() & "]"
        Return sRit

    End Function

    ''' <summary>
    ''' The CREATE text for 3.0.3 uses the four-parameter list above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Dim sRit As String
        sRit = " CREATE PROCEDURE [dbo].[" & NomeOggetto() & "]" & ScriptCreazioneParametri_3_0_3()
        Return sRit
    End Function

#End Region

#Region "Scripts per la versione 3.5.0.nnn"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim sRit As String
        sRit = "   @Ritorno [int] OUTPUT," _
             & "   @StringaErrore [nvarchar](4000) OUTPUT," _
             & "   @SwTestaDirittiEsecuzione [bit]," _
             & "   @SIDOrganizzazione [uniqueidentifier]," _
             & "   @AttivaAssistenza [bit]" _
             & " WITH EXECUTE AS OWNER" _
             & " AS" _
             & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto() & "]"
        Return sRit

    End Function

    ''' <summary>
    ''' The 3.5.0 CREATE text uses the five-parameter list above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim sRit As String
        sRit = " CREATE PROCEDURE [dbo].[" & NomeOggetto() & "]" & ScriptCreazioneParametri_3_5_0()
        Return sRit
    End Function

#End Region

End Class
#End Region

#Region "StoredProcedure_SPOrganizzazioneConfiguraChiamateSenzaFornitoreEContratto"
''' <summary>
''' Stored procedure SPOrganizzazioneConfiguraChiamateSenzaFornitoreEContratto. It is created at
''' 3.5.0, so only 3.5.0 scripts are overridden here.
''' </summary>
Public Class StoredProcedure_SPOrganizzazioneConfiguraChiamateSenzaFornitoreEContratto
    Inherits ElementoDatabaseGenerico


    ''' <summary>
    ''' The creation version is set to 3.5.0 and matches the single script region of this class.
    ''' </summary>
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPOrganizzazioneConfiguraChiamateSenzaFornitoreEContratto"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' I comandi GRANT sono concatenati in ordine di esecuzione e vengono
    ''' generalmente chiamati alla fine di uno script di chiamata.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sScriptGrant As String

            ' The same two-statement pattern is used: view definition to UtentiPublic, a vbCr
            ' separator, then execute to SupervisoriLanleRix only.
            sScriptGrant = "grant view definition on [dbo].[" & NomeOggetto() & "] " _
                & "to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            sScriptGrant = sScriptGrant & "grant execute on [dbo].[" & NomeOggetto() & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return sScriptGrant

        End Get
    End Property

#Region "Scripts per la versione 3.5.0.nnn"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim sRit As String

        sRit = "   @Ritorno [int] OUTPUT," _
             & "   @StringaErrore [nvarchar](4000) OUTPUT," _
             & "   @SwTestaDirittiEsecuzione [bit]," _
             & "   @SIDOrganizzazione [uniqueidentifier]," _
             & "   @ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate [bit]," _
             & "   @ChiamateSenzaFornitoreEContrattoConsentiChiamateDipendenti [bit]," _
             & "   @ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamate [bit]," _
             & "   @ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente [smallint]," _
             & "   @ChiamateSenzaFornitoreEContrattoConsentiAnnullamentoChiamate [bit]," _
             & "   @ChiamateSenzaFornitoreEContrattoMinutiPerAnnullamentoChiamataUtente [smallint]," _
             & "   @ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla [bit]," _
             & "   @ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavorati [bit]," _
             & "   @ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax [smallint]," _
             & "   @ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate [bit]," _
             & "   @ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente [smallint]" _
             & " WITH EXECUTE AS OWNER" _
             & " AS" _
             & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto() & "]"
        Return sRit

    End Function

    ''' <summary>
    ''' CREATE PROCEDURE is built over the fifteen-parameter 3.5.0 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim sRit As String
        sRit = " CREATE PROCEDURE [dbo].[" & NomeOggetto() & "]" & ScriptCreazioneParametri_3_5_0()
        Return sRit
    End Function

#End Region

End Class
#End Region

#Region "StoredProcedure_SPPostazioneLogModificheElimina"

''' <summary>
''' Stored procedure SPPostazioneLogModificheElimina, created at 3.5.0. Unlike the other classes,
''' its grant script contains no execute permission.
''' </summary>
Public Class StoredProcedure_SPPostazioneLogModificheElimina
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPPostazioneLogModificheElimina"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' I comandi GRANT sono concatenati in ordine di esecuzione e vengono
    ''' generalmente chiamati alla fine di uno script di chiamata.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sScriptGrant As String

            ' Only the view-definition grant is produced. The returned string therefore ends with
            ' the vbCr separator and nothing follows it.
            sScriptGrant = "grant view definition on [dbo].[" & NomeOggetto() & "] " _
                & "to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            Return sScriptGrant

        End Get
    End Property

#Region "Scripts per la versione 3.5.0.nnn"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim sRit As String
        sRit = "   @Ritorno [int] OUTPUT," _
             & "   @StringaErrore [nvarchar](4000) OUTPUT," _
             & "   @SwTestaDirittiEsecuzione [bit]," _
             & "   @SIDOrganizzazione [uniqueidentifier]," _
             & "   @SIDPostazione [uniqueidentifier]" _
             & " WITH EXECUTE AS OWNER" _
             & " AS" _
             & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto() & "]"
        Return sRit

    End Function

    ''' <summary>
    ''' The CREATE text uses the five-parameter list above.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim sRit As String
        sRit = " CREATE PROCEDURE [dbo].[" & NomeOggetto() & "]" & ScriptCreazioneParametri_3_5_0()
        Return sRit
    End Function

#End Region

End Class
#End Region


#Region "StoredProcedure_SPHardwareSposta"
''' <summary>
''' Stored procedure SPHardwareSposta. Its signature passes two full location chains, source (Da)
''' and destination (A), and it is versioned for 2.5.9, 3.0.0, 3.0.2 and 3.5.0.
''' </summary>
Public Class StoredProcedure_SPHardwareSposta
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPHardwareSposta"
        ' The creation version is 2.5.0, while the earliest script region here is 2.5.9.
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub


    ''' <summary>
    ''' I comandi GRANT sono concatenati in ordine di esecuzione e vengono
    ''' generalmente chiamati alla fine di uno script di chiamata.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sScriptGrant As String

            sScriptGrant = "grant view definition on [dbo].[" & NomeOggetto() & "] " _
                & "to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            ' Execute is granted in one statement to three roles, separated by commas:
            ' SupervisoriLanleRix, OperatoriLanleRix and CallCenterLanleRix.
            sScriptGrant = sScriptGrant & "grant execute on [dbo].[" & NomeOggetto() & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
            Return sScriptGrant

        End Get
    End Property


#Region "Scripts per la versione 2.5.9.nnn"

    ''' <summary>
    ''' Six source identifiers are followed by six destination identifiers in the same order (Area,
    ''' Sito, Building, Piano, Room, Postazione). The hardware identifier and the nvarchar(4000)
    ''' transfer reason come last. Swapping any pair shifts values into the wrong CLR parameters
    ''' without an error, because all of them are uniqueidentifier.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim sRit As String
        sRit = "   @Ritorno [int] OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDAreaDa [uniqueidentifier]," _
            & "   @SIDSitoDa [uniqueidentifier]," _
            & "   @SIDBuildingDa [uniqueidentifier]," _
            & "   @SIDPianoDa [uniqueidentifier]," _
            & "   @SIDRoomDa [uniqueidentifier]," _
            & "   @SIDPostazioneDa [uniqueidentifier]," _
            & "   @SIDAreaA [uniqueidentifier]," _
            & "   @SIDSitoA [uniqueidentifier]," _
            & "   @SIDBuildingA [uniqueidentifier]," _
            & "   @SIDPianoA [uniqueidentifier]," _
            & "   @SIDRoomA [uniqueidentifier]," _
            & "   @SIDPostazioneA [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]," _
            & "   @CausaleTrasferimento [nvarchar](4000)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto() & "]"
        Return sRit
    End Function

    ''' <summary>
    ''' The CREATE text uses the 2.5.9 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim sRit As String
        sRit = " CREATE PROCEDURE [dbo].[" & NomeOggetto() & "]" & ScriptCreazioneParametri_2_5_9()
        Return sRit
    End Function

#End Region

#Region "Scripts per la versione 3.0.0.nnn"

    ''' <summary>
    ''' The 3.0.0 list repeats the 2.5.9 list unchanged.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim sRit As String
        sRit = "   @Ritorno [int] OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDAreaDa [uniqueidentifier]," _
            & "   @SIDSitoDa [uniqueidentifier]," _
            & "   @SIDBuildingDa [uniqueidentifier]," _
            & "   @SIDPianoDa [uniqueidentifier]," _
            & "   @SIDRoomDa [uniqueidentifier]," _
            & "   @SIDPostazioneDa [uniqueidentifier]," _
            & "   @SIDAreaA [uniqueidentifier]," _
            & "   @SIDSitoA [uniqueidentifier]," _
            & "   @SIDBuildingA [uniqueidentifier]," _
            & "   @SIDPianoA [uniqueidentifier]," _
            & "   @SIDRoomA [uniqueidentifier]," _
            & "   @SIDPostazioneA [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]," _
            & "   @CausaleTrasferimento [nvarchar](4000)" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto() & "]"
        Return sRit
    End Function

    ''' <summary>
    ''' The CREATE text uses the 3.0.0 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim sRit As String
        sRit = " CREATE PROCEDURE [dbo].[" & NomeOggetto() & "]" & ScriptCreazioneParametri_3_0_0()
        Return sRit
    End Function

#End Region

#Region "Scripts per la versione 3.0.2.nnn"

    Public Overrides Function ScriptCreazioneParametri_3_0_2() As String
        Dim sRit As String
        sRit = "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDAreaDa [uniqueidentifier]," _
            & "   @SIDSitoDa [uniqueidentifier]," _
            & "   @SIDBuildingDa [uniqueidentifier]," _
            & "   @SIDPianoDa [uniqueidentifier]," _
            & "   @SIDRoomDa [uniqueidentifier]," _
            & "   @SIDPostazioneDa [uniqueidentifier]," _
            & "   @SIDAreaA [uniqueidentifier]," _
            & "   @SIDSitoA [uniqueidentifier]," _
            & "   @SIDBuildingA [uniqueidentifier]," _
            & "   @SIDPianoA [uniqueidentifier]," _
            & "   @SIDRoomA [uniqueidentifier]," _
            & "   @SIDPostazioneA [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]," _
            & "   @CausaleTrasferimento [nvarchar](4000)," _
            & "   @NoLogModifiche bit" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto() & "]"
        Return sRit
    End Function

    ''' <summary>
    ''' The CREATE text uses the eighteen-parameter 3.0.2 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_2() As String
        Dim sRit As String
        sRit = " CREATE PROCEDURE [dbo].[" & NomeOggetto() & "]" & ScriptCreazioneParametri_3_0_2()
        Return sRit
    End Function

#End Region

#Region "Scripts per la versione 3.5.0.nnn"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim sRit As String
        sRit = "   @Ritorno [int] OUTPUT," _
             & "   @StringaErrore [nvarchar](4000) OUTPUT," _
             & "   @SwTestaDirittiEsecuzione [bit]," _
             & "   @SIDOrganizzazione [uniqueidentifier]," _
             & "   @SIDAreaDa [uniqueidentifier]," _
             & "   @SIDSitoDa [uniqueidentifier]," _
             & "   @SIDBuildingDa [uniqueidentifier]," _
             & "   @SIDPianoDa [uniqueidentifier]," _
             & "   @SIDRoomDa [uniqueidentifier]," _
             & "   @SIDPostazioneDa [uniqueidentifier]," _
             & "   @SIDAreaA [uniqueidentifier]," _
             & "   @SIDSitoA [uniqueidentifier]," _
             & "   @SIDBuildingA [uniqueidentifier]," _
             & "   @SIDPianoA [uniqueidentifier]," _
             & "   @SIDRoomA [uniqueidentifier]," _
             & "   @SIDPostazioneA [uniqueidentifier]," _
             & "   @SIDHardware [uniqueidentifier]," _
             & "   @CausaleTrasferimento [nvarchar](4000)," _
             & "   @NoLogModifiche bit" _
             & " WITH EXECUTE AS OWNER" _
             & " AS" _
             & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto() & "]"
        Return sRit

    End Function

    ''' <summary>
    ''' The CREATE text uses the 3.5.0 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim sRit As String
        sRit = " CREATE PROCEDURE [dbo].[" & NomeOggetto() & "]" & ScriptCreazioneParametri_3_5_0()
        Return sRit
    End Function

#End Region

End Class
#End Region

#Region "StoredProcedure_SPHardwareElimina"
''' <summary>
''' Stored procedure SPHardwareElimina, versioned for 2.5.9, 3.0.0 and 3.5.0. It grants execute to
''' the same three roles as SPHardwareSposta.
''' </summary>
Public Class StoredProcedure_SPHardwareElimina
    Inherits ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPHardwareElimina"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
    End Sub


    ''' <summary>
    ''' I comandi GRANT sono concatenati in ordine di esecuzione e vengono
    ''' generalmente chiamati alla fine di uno script di chiamata.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sScriptGrant As String

            sScriptGrant = "grant view definition on [dbo].[" & NomeOggetto() & "] " _
                & "to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr

            ' As in SPHardwareSposta, one execute grant lists supervisors, operators and
            ' call-center users.
            sScriptGrant = sScriptGrant & "grant execute on [dbo].[" & NomeOggetto() & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "], [" & FunzioniComuni35.OperatoriLanleRix & "], [" & FunzioniComuni35.CallCenterLanleRix & "]"
            Return sScriptGrant

        End Get
    End Property


#Region "Scripts per la versione 2.5.9.nnn"

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Dim sRit As String
        sRit = "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto() & "]"
        Return sRit
    End Function

    ''' <summary>
    ''' The CREATE text uses the four-parameter 2.5.9 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Dim sRit As String
        sRit = " CREATE PROCEDURE [dbo].[" & NomeOggetto() & "]" & ScriptCreazioneParametri_2_5_9()
        Return sRit
    End Function

#End Region

#Region "Scripts per la versione 3.0.0.nnn"

    ''' <summary>
    ''' The 3.0.0 list is identical to the 2.5.9 one.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Dim sRit As String
        sRit = "   @Ritorno [int] OUTPUT," _
            & "   @StringaErrore [nvarchar](4000) OUTPUT," _
            & "   @SIDOrganizzazione [uniqueidentifier]," _
            & "   @SIDHardware [uniqueidentifier]" _
            & " WITH EXECUTE AS OWNER" _
            & " AS" _
            & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto() & "]"
        Return sRit
    End Function

    ''' <summary>
    ''' The CREATE text uses the 3.0.0 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim sRit As String
        sRit = " CREATE PROCEDURE [dbo].[" & NomeOggetto() & "]" & ScriptCreazioneParametri_3_0_0()
        Return sRit
    End Function

#End Region

#Region "Scripts per la versione 3.5.0.nnn"

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim sRit As String
        sRit = "   @Ritorno [int] OUTPUT," _
             & "   @StringaErrore [nvarchar](4000) OUTPUT," _
             & "   @SwTestaDirittiEsecuzione bit," _
             & "   @SIDOrganizzazione [uniqueidentifier]," _
             & "   @SIDHardware [uniqueidentifier]" _
             & " WITH EXECUTE AS OWNER" _
             & " AS" _
             & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto() & "]"
        Return sRit

    End Function

    ''' <summary>
    ''' The CREATE text uses the five-parameter 3.5.0 list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim sRit As String
        sRit = " CREATE PROCEDURE [dbo].[" & NomeOggetto() & "]" & ScriptCreazioneParametri_3_5_0()
        Return sRit
    End Function

#End Region

End Class
#End Region
