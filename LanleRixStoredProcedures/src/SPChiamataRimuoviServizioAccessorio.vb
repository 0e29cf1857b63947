''' <summary>
''' Describes three SQL CLR stored procedures that remove an accessory service from a call, each as
''' a schema element derived from ElementoDatabaseGenerico. Each constructor passes the schema
''' version to the base and then sets the object name, creation version and object type. Each
''' ScriptServicePack_x method prefixes CREATE PROCEDURE to the output of the
''' ScriptCreazioneParametri_x method of the same version, so a signature is written in one place
''' per version. The two 3.5.0 procedures share a ten-parameter signature and differ only in who
''' receives EXECUTE. The third class carries signatures for 2.5.9, 3.0.0 and 3.0.3 and has a
''' deletion version of 3.5.0.
''' </summary>
Public Class StoredProcedure_SPChiamataMiaRimuoviServizioAccessorio
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        ' The name is used for the SQL object in every script and as the method name in EXTERNAL
        ' NAME, so the CLR method must carry this exact name.
        NomeOggetto_inherited = "SPChiamataMiaRimuoviServizioAccessorio"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String
            ' In this variant, VIEW DEFINITION and EXECUTE both go to UtentiPublic only. The two
            ' statements are joined by vbCr.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Order matters: the CLR method in LanleRix.Database.StoredProcedures must take ten
        ' parameters in exactly this sequence, with @Ritorno and @StringaErrore ByRef.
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
''' <summary>
''' CLR procedure SPChiamataRimuoviServizioAccessorio. It has the same signature as the Mia variant
''' but a wider role list.
''' </summary>
Public Class StoredProcedure_SPChiamataRimuoviServizioAccessorio
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        NomeOggetto_inherited = "SPChiamataRimuoviServizioAccessorio"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String
            ' VIEW DEFINITION still goes to UtentiPublic, while EXECUTE is limited to the three
            ' roles below.
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' One GRANT covers all three roles. Each name is bracketed but not escaped, so a role
            ' name containing ] would break the statement.
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "], " &
                "[" & CallCenterLanleRix & "], " &
                "[" & OperatoriLanleRix & "]"
            Return Script
        End Get
    End Property

    ''' <summary>
    ''' This list must stay identical to the Mia variant's ten parameters. Only the method name at
    ''' the end of EXTERNAL NAME differs, because it comes from this class's NomeOggetto.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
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
    ''' <summary>
    ''' The script creates the procedure at 3.5.0, which is the same version the earlier procedure's
    ''' deletion version names.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
''' <summary>
''' Procedure SPServizioAccessorioRimuovi exists from 2.5.0 until 3.5.0, the version that creates
''' SPChiamataRimuoviServizioAccessorio and its Mia variant.
''' </summary>
Public Class StoredProcedure_SPServizioAccessorioRimuovi_ELIMINATA
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        ' The _ELIMINATA suffix is on the class only. The object name, and the CLR method bound
        ' through EXTERNAL NAME, stay SPServizioAccessorioRimuovi.
        NomeOggetto_inherited = "SPServizioAccessorioRimuovi"
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
        ' This is the only class here that sets VersioneDiEliminazione_inherited. Its span runs
        ' from 2.5.0 to 3.5.0.
        VersioneDiEliminazione_inherited = New System.Version(3, 5, 0)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' EXECUTE is granted to SupervisoriLanleRix alone, a narrower grant than its
            ' three-role replacement.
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
    ''' <summary>
    ''' The script uses the 2.5.9 list, and the CREATE targets the same object name as the later
    ''' versions.
    ''' </summary>
    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
    End Function

    ''' <summary>
    ''' Same five parameters as at 2.5.9; only the 3.0.3 signature differs.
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
    ''' <summary>
    ''' The script rebuilds the same object with the six-parameter 3.0.3 list, which is the last
    ''' signature this class defines before its 3.5.0 deletion version.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_0_3() As String
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_3()
    End Function

End Class
