Public Class StoredProcedure_SPModelloHardwareCreaOModifica
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPModelloHardwareCreaOModifica"
        ' Records 2.5.0 as the creation version, while the earliest script pair below is the 2.5.9
        ' one.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Tmp As String
            ' The first statement lets FunzioniComuni35.UtentiPublic view the definition. The
            ' second, after a bare vbCr, gives execute rights only to
            ' FunzioniComuni35.SupervisoriLanleRix.
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' @SIDModelloHardware is declared OUTPUT, so one parameter carries the model identifier
        ' both in and out. With EXECUTE AS OWNER, the CLR code runs in the owner's security
        ' context.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]," &
                            "   @SIDModelloHardware [uniqueidentifier] OUTPUT," &
                            "   @DescrizioneModello [nvarchar](4000)," &
                            "   @PartNumber [nvarchar](4000)," &
                            "   @NoteModello [nvarchar](MAX)" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' Uses CREATE rather than ALTER, so SQL Server raises an error if this is applied while
        ' the procedure already exists.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
        Return Tmp
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' Character for character the same as the 2.5.9 list, with nine parameters.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]," &
                            "   @SIDModelloHardware [uniqueidentifier] OUTPUT," &
                            "   @DescrizioneModello [nvarchar](4000)," &
                            "   @PartNumber [nvarchar](4000)," &
                            "   @NoteModello [nvarchar](MAX)" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
        Return Tmp
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_0_1() As String
        ' Replaces the single OUTPUT @SIDModelloHardware with @I_SIDModelloHardware as an input
        ' and @O_SIDModelloHardware as an OUTPUT, raising the count from nine to ten. The CLR
        ' method must take both, in this order, between @SIDProduttoreHardware and
        ' @DescrizioneModello.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]," &
                            "   @I_SIDModelloHardware [uniqueidentifier]," &
                            "   @O_SIDModelloHardware [uniqueidentifier] OUTPUT," &
                            "   @DescrizioneModello [nvarchar](4000)," &
                            "   @PartNumber [nvarchar](4000)," &
                            "   @NoteModello [nvarchar](MAX)" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_3_0_1() As String
        ' Builds on the 3.0.1 list, so the procedure it creates has separate input and output
        ' identifiers.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_1()
        Return Tmp
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Inserts @SwTestaDirittiEsecuzione [bit] as the third parameter on top of the 3.0.1
        ' layout, for eleven in all. @NoteModello stays nvarchar(MAX), the only text parameter
        ' with no length limit.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SwTestaDirittiEsecuzione [bit]," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]," &
                            "   @I_SIDModelloHardware [uniqueidentifier]," &
                            "   @O_SIDModelloHardware [uniqueidentifier] OUTPUT," &
                            "   @DescrizioneModello [nvarchar](4000)," &
                            "   @PartNumber [nvarchar](4000)," &
                            "   @NoteModello [nvarchar](MAX)" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' Wraps the eleven-parameter 3.5.0 list in CREATE PROCEDURE [dbo].
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return Tmp
    End Function

End Class
