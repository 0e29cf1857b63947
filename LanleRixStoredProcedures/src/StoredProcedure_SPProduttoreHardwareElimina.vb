''' <summary>
''' Creates the scripts that declare SPProduttoreHardwareElimina as a CLR stored procedure and grant
''' view and execute rights on it. ScriptServicePack_2_5_9, 3_0_0 and 3_5_0 each join CREATE
''' PROCEDURE [dbo].[name] to the ScriptCreazioneParametri_ list of the same version. Each list ends
''' with EXECUTE AS OWNER and the EXTERNAL NAME binding.
''' </summary>
Public Class StoredProcedure_SPProduttoreHardwareElimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPProduttoreHardwareElimina"
        ' The recorded creation version is 2.5.0, while the scripts here start at 2.5.9.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Tmp As String
            ' vbCr, not vbCrLf, separates the two grants; T-SQL treats a lone carriage return as
            ' whitespace.
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' Five parameters: two OUTPUT values for the result and error text, then three
        ' uniqueidentifier inputs. That is one fewer than SPModelloHardwareElimina, since no model
        ' identifier is passed.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' Because this is CREATE and not ALTER, it fails in SQL Server if
        ' SPProduttoreHardwareElimina already exists.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
        Return Tmp
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' Same text as the 2.5.9 list.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        ' Reads the 3.0.0 list; the prefix is the same in every version.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
        Return Tmp
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Adds @SwTestaDirittiEsecuzione [bit] after @StringaErrore, for six parameters in all. No
        ' default is declared, so calls written for the 3.0.0 signature must now supply it.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SwTestaDirittiEsecuzione [bit]," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]," &
                            "   @SIDProduttoreHardware [uniqueidentifier]" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' Joins the prefix to the six-parameter 3.5.0 list.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return Tmp
    End Function
End Class
