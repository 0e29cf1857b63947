''' <summary>
''' Two classes generate the GRANT and CREATE PROCEDURE SQL for a pair of CLR stored procedures. One
''' is named with Mia and created at 3.5.0; the other is created at 2.5.0. Each constructor sets the
''' inherited name, creation version and object type. ScriptServicePack_3_5_0 joins a CREATE
''' PROCEDURE header to ScriptCreazioneParametri_3_5_0, whose EXTERNAL NAME clause binds to the
''' managed method of the same name. Both emit the same ten-parameter list as the classes in
''' SPChiamataAggiungiCondivisione.vb, and differ only in name, creation version and EXECUTE
''' grantee.
''' </summary>
Public Class StoredProcedure_SPChiamataMiaRimuoviCondivisione
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        NomeOggetto_inherited = "SPChiamataMiaRimuoviCondivisione"
        VersioneDiCreazione_inherited = New System.Version(3, 5, 0)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Unlike most procedures here, EXECUTE goes to OperatoriLanleRix, not UtentiPublic;
            ' UtentiPublic only gets VIEW DEFINITION.
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & OperatoriLanleRix & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Parameters bind by position. This order and these types must match the managed method
        ' named in EXTERNAL NAME, or CREATE PROCEDURE is rejected.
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
        ' The leading space before CREATE and the three spaces that open the parameter text keep
        ' the header and the first parameter apart.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
Public Class StoredProcedure_SPChiamataRimuoviCondivisione
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As System.Version)
        MyBase.New(VersioneSchema)
        NomeOggetto_inherited = "SPChiamataRimuoviCondivisione"
        ' The creation version is 2.5.0, earlier than the 3.5.0 of the Mia class above, while the
        ' parameter script shown is the 3.5.0 one.
        VersioneDiCreazione_inherited = New System.Version(2, 5, 0)
        TipoOggetto_inherited = TipoOggetto.StoredProcedure
    End Sub
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Script As String
            Script = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Only SupervisoriLanleRix may execute it. The VIEW DEFINITION grant lets other users see
            ' the signature without being able to call it.
            Script &= "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & "]"
            Return Script
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Same list as the Mia class above. Because each class binds to its own managed method,
        ' the two lists can change independently.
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
        ' Example: the result begins " CREATE PROCEDURE [dbo].[SPChiamataRimuoviCondivisione]
        ' @Ritorno [int] OUTPUT," and ends with an EXTERNAL NAME clause naming the method of the
        ' same name.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
End Class
