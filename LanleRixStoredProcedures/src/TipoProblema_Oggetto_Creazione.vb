' Builds, as plain strings, the SQL Server DDL for a set of CLR stored procedures, one class per
' procedure, each recording the procedure's name, the schema version 3.5.0 at which it first
' appears, its CREATE PROCEDURE statement and its GRANT statements. The constructor sets the
' object kind, name and creation version on fields inherited from ElementoDatabaseGenerico.
' ScriptServicePack_3_5_0 puts the CREATE header in front of ScriptCreazioneParametri_3_5_0, which
' adds the parameter list, the EXECUTE AS OWNER clause and the EXTERNAL NAME binding. ScriptGrant
' is a separate script that SQL Server can only apply once the procedure exists. The classes
' differ only in their name and in the identifier parameters that follow the four leading ones
' they all share.
Imports LanleRix.SqlUtility
Imports LanleRix.Utility
Imports LanleRix.Utility.FunzioniComuni
Imports LanleRix.StoredProcedures.CoreSP.ContestoDittaUtenteSP
Imports LanleRix.StoredProcedures.CoreSP.CriterioSP
Imports LanleRix.StoredProcedures.CoreSP.TipoProblemaSP
Imports LanleRix.StoredProcedures.CoreSP.OggettoFisicoSP
Imports LanleRix.Objects.Cache
Imports LanleRix.Utility.FunzioniComuni35
Imports LanleRix.Database

#Region "TIPO PROBLEMA: FORNITORI-CONTRATTI AUTORIZZATI"

#Region "TIPOPROBLEMA - FORNITORECONTRATTO AUTORIZZATO: AGGIUNGI"
''' <summary>
''' Holds the creation and grant scripts for the procedure whose parameters carry one problem-type
''' level plus a supplier and a contract identifier. Its parameter list has no coverage or priority
''' identifier, making it the shortest here at 4 + 1 + 2 = 7 parameters.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1AggiungiFornitoreContrattoAutorizzato
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As System.Version)
        ' The schema version goes to the base class unchanged. The assignments that follow set the
        ' object kind, its name and the version in which it was created on inherited fields.
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' This string becomes the procedure name under [dbo]. Because the EXTERNAL NAME clause
        ' builds the method name from NomeOggetto too, renaming it here also means renaming the
        ' CLR method it binds to.
        NomeOggetto_inherited = "SPTipoProblema1AggiungiFornitoreContrattoAutorizzato"
        ' 3.5.0 is the schema version in which this procedure first appears, matching the _3_5_0
        ' suffix of the script methods below.
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    ''' <summary>
    ''' Returns two GRANT statements joined by a bare carriage return (vbCr, not vbCrLf). View
    ''' definition goes to the principal named by FunzioniComuni35.UtentiPublic, and execute goes
    ''' only to FunzioniComuni35.SupervisoriLanleRix. Users can therefore see the definition, but
    ''' this script lets only the supervisors' principal run the procedure.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim NL As String = vbCr
            Dim st As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & NL
            ' The second statement has no trailing separator, so the script ends right after its
            ' closing bracket.
            st = st & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return st
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim NL As String = vbCrLf
        ' Each parameter starts with three spaces, and every one except the last ends with a
        ' comma. Those spaces separate the first parameter from the closing bracket of the header
        ' that ScriptServicePack_3_5_0 puts in front. Because SQL Server matches a CLR procedure's
        ' parameters to the method by position and type, the order and SQL types here must match
        ' the CLR method's signature.
        Dim st As String = "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDFornitore [uniqueidentifier]," &
            "   @SIDContratto [uniqueidentifier]"
        ' The leading space on each clause is required, because nothing else separates the tokens:
        ' without it ' AS' would fuse with OWNER into OWNERAS. EXECUTE AS OWNER makes the
        ' procedure run under its owner's security context rather than the caller's.
        st = st & " WITH EXECUTE AS OWNER"
        st = st & " AS"
        ' The assembly must already be registered in the database under the name LanleRixDatabase,
        ' and the class must be LanleRix.Database.StoredProcedures. Otherwise this statement
        ' fails.
        st = st & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return st
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim st As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return st
    End Function

End Class
#End Region

#Region "TIPOPROBLEMA - FORNITORECONTRATTOTIPOCOPERTURA AUTORIZZATO: RIMUOVI"
Public Class StoredProcedure_SPTipoProblema3RimuoviFornitoreContrattoTipoCoperturaAutorizzato
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' At each level the remove variant takes exactly the same parameters as the matching add
        ' variant. Only this name, and therefore the CLR method it binds to, differs.
        NomeOggetto_inherited = "SPTipoProblema3RimuoviFornitoreContrattoTipoCoperturaAutorizzato"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim NL As String = vbCr
            ' The grant pattern is identical to the other classes. Anything that splits this
            ' script into separate statements must look for a bare carriage return, not CR-LF.
            Dim st As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & NL
            st = st & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return st
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim NL As String = vbCrLf
        ' Worked count: 4 shared parameters, plus 3 problem-type levels, plus supplier, contract
        ' and coverage, gives 10 values the CLR method must declare in this order.
        Dim st As String = "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDTipoProblema2 [uniqueidentifier]," &
            "   @SIDTipoProblema3 [uniqueidentifier]," &
            "   @SIDFornitore [uniqueidentifier]," &
            "   @SIDContratto [uniqueidentifier]," &
            "   @SIDCopertura [uniqueidentifier]"
        ' The clauses follow the last parameter with no newline, so the statement that
        ' ScriptServicePack_3_5_0 produces stays on a single line.
        st = st & " WITH EXECUTE AS OWNER"
        st = st & " AS"
        ' For this class the method looked up is
        ' SPTipoProblema3RimuoviFornitoreContrattoTipoCoperturaAutorizzato on
        ' LanleRix.Database.StoredProcedures.
        st = st & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return st
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The header is built here and the parameters are appended directly after its closing
        ' bracket, relying on the spaces that open the parameter list.
        Dim st As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return st
    End Function

End Class
Public Class StoredProcedure_SPTipoProblema2RimuoviFornitoreContrattoTipoCoperturaAutorizzato
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' The level digit in the name has to agree with the number of @SIDTipoProblema parameters
        ' listed below, since the CLR method with this name expects that count.
        NomeOggetto_inherited = "SPTipoProblema2RimuoviFornitoreContrattoTipoCoperturaAutorizzato"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim NL As String = vbCr
            Dim st As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & NL
            st = st & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return st
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim NL As String = vbCrLf
        ' Worked count: 4 shared parameters + 2 problem-type levels + supplier, contract and
        ' coverage = 9.
        Dim st As String = "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDTipoProblema2 [uniqueidentifier]," &
            "   @SIDFornitore [uniqueidentifier]," &
            "   @SIDContratto [uniqueidentifier]," &
            "   @SIDCopertura [uniqueidentifier]"
        st = st & " WITH EXECUTE AS OWNER"
        st = st & " AS"
        ' This binds to the method with the second-level name, so removing @SIDTipoProblema2 here
        ' would break the match with that method's signature.
        st = st & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return st
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim st As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return st
    End Function

End Class
Public Class StoredProcedure_SPTipoProblema1RimuoviFornitoreContrattoTipoCoperturaAutorizzato
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' This name differs from the second-level one only in its digit, which is why each class
        ' needs its own string and can't derive one from another.
        NomeOggetto_inherited = "SPTipoProblema1RimuoviFornitoreContrattoTipoCoperturaAutorizzato"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim NL As String = vbCr
            Dim st As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & NL
            st = st & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return st
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim NL As String = vbCrLf
        ' @SIDCopertura is added to the seven parameters of the supplier-and-contract procedure at
        ' the top, for eight in all.
        Dim st As String = "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDFornitore [uniqueidentifier]," &
            "   @SIDContratto [uniqueidentifier]," &
            "   @SIDCopertura [uniqueidentifier]"
        st = st & " WITH EXECUTE AS OWNER"
        st = st & " AS"
        st = st & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return st
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' Like every ScriptServicePack_3_5_0 here, this returns a string with a leading space, so
        ' it can be concatenated after other script text without fusing tokens.
        Dim st As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return st
    End Function

End Class
#End Region

#Region "TIPOPROBLEMA - FORNITORECONTRATTOTIPOCOPERTURA AUTORIZZATO: AGGIUNGI"
''' <summary>
''' Third-level add variant for coverage. Its parameter list matches the third-level remove class
''' exactly, so a change to one usually has to be mirrored in the other and in both CLR methods.
''' </summary>
Public Class StoredProcedure_SPTipoProblema3AggiungiFornitoreContrattoTipoCoperturaAutorizzato
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema3AggiungiFornitoreContrattoTipoCoperturaAutorizzato"
        ' The add and remove procedures share creation version 3.5.0, so both appear in the same
        ' schema step.
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim NL As String = vbCr
            Dim st As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & NL
            st = st & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return st
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim NL As String = vbCrLf
        ' 10 parameters: the four shared ones, @SIDTipoProblema1 through 3, then supplier,
        ' contract and coverage.
        Dim st As String = "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDTipoProblema2 [uniqueidentifier]," &
            "   @SIDTipoProblema3 [uniqueidentifier]," &
            "   @SIDFornitore [uniqueidentifier]," &
            "   @SIDContratto [uniqueidentifier]," &
            "   @SIDCopertura [uniqueidentifier]"
        st = st & " WITH EXECUTE AS OWNER"
        st = st & " AS"
        ' The method name comes from NomeOggetto, so it is
        ' SPTipoProblema3AggiungiFornitoreContrattoTipoCoperturaAutorizzato in this class.
        st = st & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return st
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim st As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return st
    End Function

End Class
''' <summary>
''' Second-level add variant for coverage, with the same nine parameters as the second-level remove
''' class.
''' </summary>
Public Class StoredProcedure_SPTipoProblema2AggiungiFornitoreContrattoTipoCoperturaAutorizzato
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema2AggiungiFornitoreContrattoTipoCoperturaAutorizzato"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim NL As String = vbCr
            Dim st As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & NL
            st = st & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return st
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim NL As String = vbCrLf
        ' Dropping @SIDTipoProblema3 is the only difference from the third-level list above; the
        ' order of the remaining identifiers is unchanged.
        Dim st As String = "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDTipoProblema2 [uniqueidentifier]," &
            "   @SIDFornitore [uniqueidentifier]," &
            "   @SIDContratto [uniqueidentifier]," &
            "   @SIDCopertura [uniqueidentifier]"
        st = st & " WITH EXECUTE AS OWNER"
        st = st & " AS"
        st = st & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return st
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The output differs from the third-level statement only in the bracketed name and the
        ' missing @SIDTipoProblema3 line.
        Dim st As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return st
    End Function

End Class
''' <summary>
''' First-level add variant for coverage, with eight parameters, mirroring the first-level remove
''' class.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1AggiungiFornitoreContrattoTipoCoperturaAutorizzato
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema1AggiungiFornitoreContrattoTipoCoperturaAutorizzato"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim NL As String = vbCr
            Dim st As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & NL
            st = st & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return st
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim NL As String = vbCrLf
        ' Order and types must stay aligned with the CLR method: four shared values,
        ' @SIDTipoProblema1, then supplier, contract and coverage.
        Dim st As String = "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDFornitore [uniqueidentifier]," &
            "   @SIDContratto [uniqueidentifier]," &
            "   @SIDCopertura [uniqueidentifier]"
        st = st & " WITH EXECUTE AS OWNER"
        st = st & " AS"
        st = st & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return st
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim st As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return st
    End Function

End Class
#End Region

#Region "TIPOPROBLEMA - FORNITORECONTRATTOTIPOPRIORITA AUTORIZZATO: RIMUOVI"
Public Class StoredProcedure_SPTipoProblema3RimuoviFornitoreContrattoTipoPrioritàAutorizzato
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        ' The name contains the accented letter à, which SQL Server accepts in a regular
        ' identifier. It must be written identically in the CLR method name for the EXTERNAL NAME
        ' lookup to succeed.
        NomeOggetto_inherited = "SPTipoProblema3RimuoviFornitoreContrattoTipoPrioritàAutorizzato"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim NL As String = vbCr
            Dim st As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & NL
            st = st & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return st
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim NL As String = vbCrLf
        ' @SIDPriorità also contains à. Like the name, it reaches SQL Server only as .NET string
        ' text, so whatever sends the script must keep it as Unicode.
        Dim st As String = "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDTipoProblema2 [uniqueidentifier]," &
            "   @SIDTipoProblema3 [uniqueidentifier]," &
            "   @SIDFornitore [uniqueidentifier]," &
            "   @SIDContratto [uniqueidentifier]," &
            "   @SIDPriorità [uniqueidentifier]"
        st = st & " WITH EXECUTE AS OWNER"
        st = st & " AS"
        ' Since NomeOggetto carries the accented letter, the bracketed method name in this clause
        ' carries it too.
        st = st & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return st
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim st As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return st
    End Function

End Class
Public Class StoredProcedure_SPTipoProblema2RimuoviFornitoreContrattoTipoPrioritàAutorizzato
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema2RimuoviFornitoreContrattoTipoPrioritàAutorizzato"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim NL As String = vbCr
            Dim st As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & NL
            st = st & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return st
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim NL As String = vbCrLf
        ' The parameter list is the second-level coverage list with its last identifier changed to
        ' @SIDPriorità; the positions are the same.
        Dim st As String = "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDTipoProblema2 [uniqueidentifier]," &
            "   @SIDFornitore [uniqueidentifier]," &
            "   @SIDContratto [uniqueidentifier]," &
            "   @SIDPriorità [uniqueidentifier]"
        st = st & " WITH EXECUTE AS OWNER"
        st = st & " AS"
        st = st & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return st
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim st As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return st
    End Function

End Class
''' <summary>
''' First-level remove variant for priority, with eight parameters.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1RimuoviFornitoreContrattoTipoPrioritàAutorizzato
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema1RimuoviFornitoreContrattoTipoPrioritàAutorizzato"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim NL As String = vbCr
            Dim st As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & NL
            st = st & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return st
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim NL As String = vbCrLf
        ' Worked count: 4 shared + @SIDTipoProblema1 + supplier, contract and priority = 8.
        Dim st As String = "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDFornitore [uniqueidentifier]," &
            "   @SIDContratto [uniqueidentifier]," &
            "   @SIDPriorità [uniqueidentifier]"
        st = st & " WITH EXECUTE AS OWNER"
        st = st & " AS"
        st = st & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return st
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim st As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return st
    End Function

End Class
#End Region

#Region "TIPOPROBLEMA - FORNITORECONTRATTOTIPOPRIORITA' AUTORIZZATO: AGGIUNGI"
''' <summary>
''' Third-level add variant for priority. Its parameters match the third-level priority remove
''' class, and only the name decides which CLR method runs.
''' </summary>
Public Class StoredProcedure_SPTipoProblema3AggiungiFornitoreContrattoTipoPrioritàAutorizzato
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema3AggiungiFornitoreContrattoTipoPrioritàAutorizzato"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim NL As String = vbCr
            Dim st As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & NL
            st = st & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return st
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim NL As String = vbCrLf
        ' 10 parameters, with @SIDPriorità last; the CLR method must accept them in exactly this
        ' order.
        Dim st As String = "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDTipoProblema2 [uniqueidentifier]," &
            "   @SIDTipoProblema3 [uniqueidentifier]," &
            "   @SIDFornitore [uniqueidentifier]," &
            "   @SIDContratto [uniqueidentifier]," &
            "   @SIDPriorità [uniqueidentifier]"
        st = st & " WITH EXECUTE AS OWNER"
        st = st & " AS"
        st = st & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return st
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim st As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return st
    End Function

End Class
''' <summary>
''' Second-level add variant for priority, with nine parameters.
''' </summary>
Public Class StoredProcedure_SPTipoProblema2AggiungiFornitoreContrattoTipoPrioritàAutorizzato
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema2AggiungiFornitoreContrattoTipoPrioritàAutorizzato"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim NL As String = vbCr
            Dim st As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & NL
            st = st & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return st
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim NL As String = vbCrLf
        ' The list is the same as the second-level priority remove class, so the two procedures
        ' take the same arguments.
        Dim st As String = "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDTipoProblema2 [uniqueidentifier]," &
            "   @SIDFornitore [uniqueidentifier]," &
            "   @SIDContratto [uniqueidentifier]," &
            "   @SIDPriorità [uniqueidentifier]"
        st = st & " WITH EXECUTE AS OWNER"
        st = st & " AS"
        st = st & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return st
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim st As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return st
    End Function

End Class
''' <summary>
''' First-level add variant for priority, with the eight-parameter list of its remove counterpart.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1AggiungiFornitoreContrattoTipoPrioritàAutorizzato
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema1AggiungiFornitoreContrattoTipoPrioritàAutorizzato"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim NL As String = vbCr
            Dim st As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & NL
            st = st & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return st
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim NL As String = vbCrLf
        ' The four shared parameters come first and keep the same position in every class of this
        ' group.
        Dim st As String = "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDFornitore [uniqueidentifier]," &
            "   @SIDContratto [uniqueidentifier]," &
            "   @SIDPriorità [uniqueidentifier]"
        st = st & " WITH EXECUTE AS OWNER"
        st = st & " AS"
        st = st & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return st
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim st As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return st
    End Function

End Class
#End Region

#Region "TIPOPROBLEMA - OGGETTOHARDWARE AUTORIZZATO: RIMUOVI"
Public Class StoredProcedure_SPTipoProblema3RimuoviOggettoHardwareAutorizzato
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema3RimuoviOggettoHardwareAutorizzato"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim NL As String = vbCr
            Dim st As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & NL
            st = st & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return st
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim NL As String = vbCrLf
        ' Unlike the supplier-based classes, no @SIDFornitore or @SIDContratto appears here, so
        ' the matching CLR method takes only identifiers for the organization, the problem-type
        ' levels and the hardware.
        Dim st As String = "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDTipoProblema2 [uniqueidentifier]," &
            "   @SIDTipoProblema3 [uniqueidentifier]," &
            "   @SIDHardware [uniqueidentifier]"
        st = st & " WITH EXECUTE AS OWNER"
        st = st & " AS"
        ' As in every class, the assembly, class and method names are enclosed in brackets, and
        ' only the method part varies.
        st = st & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return st
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Dim st As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return st
    End Function

End Class
''' <summary>
''' Second-level remove variant for a hardware object, with 4 + 2 + 1 = 7 parameters.
''' </summary>
Public Class StoredProcedure_SPTipoProblema2RimuoviOggettoHardwareAutorizzato
    Inherits ElementoDatabaseGenerico
    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoProblema2RimuoviOggettoHardwareAutorizzato"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim NL As String = vbCr
            Dim st As String = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & NL
            st = st & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return st
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Dim NL As String = vbCrLf
        ' This is the third-level hardware list without @SIDTipoProblema3; @SIDHardware stays
        ' last.
        Dim st As String = "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoProblema1 [uniqueidentifier]," &
            "   @SIDTipoProblema2 [uniqueidentifier]," &
            "   @SIDHardware [uniqueidentifier]"
        st = st & " WITH EXECUTE AS OWNER"
        st = st & " AS"
        st = st & " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return st
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The result is a single CREATE PROCEDURE statement like the others, ending in the
        ' EXTERNAL NAME binding for SPTipoProblema2RimuoviOggettoHardwareAutorizzato.
        Dim st As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return st
    End Function

End Class
#End Region

#End Region
