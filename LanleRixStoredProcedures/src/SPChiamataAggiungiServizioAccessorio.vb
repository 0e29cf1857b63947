Public Class StoredProcedure_SPChiamataMiaAggiungiServizioAccessorio
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        NomeOggetto_inherited = "SPChiamataMiaAggiungiServizioAccessorio"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Both grants go to UtentiPublic, which is wider than the three named roles given
            ' EXECUTE on SPChiamataAggiungiServizioAccessorio below.
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Every name in EXTERNAL NAME is bracketed. The assembly must be registered as
        ' LanleRixDatabase and expose the class LanleRix.Database.StoredProcedures with a method of this
        ' object's name.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoChiamata [uniqueidentifier]," &
            "   @AnnoRiferimento [smallint]," &
            "   @NumeroChiamata [int]," &
            "   @SIDServizioAccessorio [uniqueidentifier]," &
            "   @TestoWorkInfo [nvarchar](max)," &
            "   @SwPublic [bit]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The result is a single statement with no T-SQL body. Everything after AS is the EXTERNAL
        ' NAME clause built by the parameter function.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
''' <summary>
''' Same ten parameters and the same assembly class as the Mia version above. It binds to a
''' different managed method, the one named after this object.
''' </summary>
Public Class StoredProcedure_SPChiamataAggiungiServizioAccessorio
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        NomeOggetto_inherited = "SPChiamataAggiungiServizioAccessorio"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' The comma-separated list grants EXECUTE to SupervisoriLanleRix, CallCenterLanleRix and
            ' OperatoriLanleRix in a single statement. Adding a role means adding another bracketed
            ' item.
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], " &
                "[" & CallCenterLanleRix & "], " &
                "[" & OperatoriLanleRix & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' CLR procedures bind parameters by position. This order must match the managed method's
        ' arguments, with @Ritorno and @StringaErrore first as OUTPUT, that is, by-reference
        ' arguments.
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SwTestaDirittiEsecuzione [bit]," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @SIDTipoChiamata [uniqueidentifier]," &
            "   @AnnoRiferimento [smallint]," &
            "   @NumeroChiamata [int]," &
            "   @SIDServizioAccessorio [uniqueidentifier]," &
            "   @TestoWorkInfo [nvarchar](max)," &
            "   @SwPublic [bit]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
Public Class StoredProcedure_SPServizioAccessorioAggiungi_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        NomeOggetto_inherited = "SPServizioAccessorioAggiungi"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
        ' The elimination version 3.5.0 equals the creation version of the two classes above,
        ' which take the wider parameter list.
        VersioneDiEliminazione_inherited = New System.Version(3, 5, 0)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' EXECUTE on this procedure is limited to SupervisoriLanleRix, narrower than the three
            ' roles of SPChiamataAggiungiServizioAccessorio.
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return "   @Ritorno [int] OUTPUT," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @AnnoRiferimento [smallint]," &
            "   @NumeroChiamata [int]," &
            "   @SIDServizioAccessorio [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' The text is identical to the 2.5.9 list. Because each version has its own override, editing
    ''' one does not change the other.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return "   @Ritorno [int] OUTPUT," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @AnnoRiferimento [smallint]," &
            "   @NumeroChiamata [int]," &
            "   @SIDServizioAccessorio [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_3() As String
        Return "   @Ritorno [int] OUTPUT," &
            "   @StringaErrore [nvarchar](4000) OUTPUT," &
            "   @SIDOrganizzazione [uniqueidentifier]," &
            "   @AnnoRiferimento [smallint]," &
            "   @NumeroChiamata [int]," &
            "   @SIDServizioAccessorio [uniqueidentifier]" &
            " WITH EXECUTE AS OWNER" &
            " AS" &
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function
    Public Overrides Function ScriptServicePack_3_0_3() As String
        ' Each ScriptServicePack_x calls only its own ScriptCreazioneParametri_x. The three
        ' versions therefore yield three CREATE texts, of which the 2.5.9 and 3.0.0 texts are
        ' equal.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

End Class
