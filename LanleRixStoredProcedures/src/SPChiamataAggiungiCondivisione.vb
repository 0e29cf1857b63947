''' <summary>
''' Two classes describe CLR-backed stored procedures by building their deployment SQL. Each
''' constructor fills the inherited name, creation version (3.5.0) and object type. ScriptGrant
''' returns the permission statements. ScriptServicePack_3_5_0 puts a CREATE PROCEDURE header in
''' front of ScriptCreazioneParametri_3_5_0, so the parameter list and the EXTERNAL NAME binding are
''' written in only one place per class. The two classes emit the same ten-parameter list and differ
''' only in object name and in the role that receives EXECUTE.
''' </summary>
Public Class StoredProcedure_SPChiamataMiaAggiungiCondivisione
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        NomeOggetto_inherited = "SPChiamataMiaAggiungiCondivisione"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String
            ' Only vbCr, a bare carriage return, separates the two statements. T-SQL treats it as
            ' whitespace, so both GRANTs still run as separate statements in one batch.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Both grants go to UtentiPublic, so anyone in that role can call it. This differs
            ' from SPChiamataMiaRimuoviCondivisione, whose EXECUTE goes to OperatoriLanleRix.
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Each fragment begins with spaces and ends with a comma, so plain concatenation yields a
        ' well-formed list. Unbracketed bit, smallint and int mean the same as the bracketed forms
        ' used in other classes. WITH EXECUTE AS OWNER runs the procedure under its owner's
        ' permissions rather than the caller's.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione bit," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoChiamata [uniqueidentifier]," &
            "   @AnnoRiferimento smallint," &
            "   @NumeroChiamata int," &
            "   @SIDPostazione [uniqueidentifier]," &
            "   @TestoWorkInfo [nvarchar](max)," &
            "   @SwPublic [bit]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' Example: with the name set in the constructor, the result begins " CREATE PROCEDURE
        ' [dbo].[SPChiamataMiaAggiungiCondivisione]   @Ritorno [int] OUTPUT,". The leading spaces
        ' of the parameter text supply the gap after the closing bracket.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
''' <summary>
''' Same parameter list and assembly binding as the Mia class above. Changing the signature of
''' either managed method means editing only the matching class.
''' </summary>
Public Class StoredProcedure_SPChiamataAggiungiCondivisione
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        NomeOggetto_inherited = "SPChiamataAggiungiCondivisione"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' EXECUTE is limited to SupervisoriLanleRix; UtentiPublic can read the definition but not
            ' run it.
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione bit," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoChiamata [uniqueidentifier]," &
            "   @AnnoRiferimento smallint," &
            "   @NumeroChiamata int," &
            "   @SIDPostazione [uniqueidentifier]," &
            "   @TestoWorkInfo [nvarchar](max)," &
            "   @SwPublic [bit]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' SQL Server checks the declared types against the managed method when this runs, so a
        ' mismatch fails CREATE PROCEDURE rather than a later call.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
