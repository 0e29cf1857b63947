Public Class StoredProcedure_SPTipoHardwareElimina
    Inherits ElementoDatabaseGenerico

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPTipoHardwareElimina"
        ' The creation version is 2.5.0. NomeOggetto must also be the CLR method name, since
        ' EXTERNAL NAME reuses it.
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant As String
        Get
            Dim Tmp As String
            ' The grants go to FunzioniComuni35.UtentiPublic (view definition) and
            ' FunzioniComuni35.SupervisoriLanleRix (execute), separated by a carriage return.
            Tmp = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            Tmp = Tmp & "grant execute on [dbo].[" & NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"
            Return Tmp
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String
        ' The smallest signature among these classes: after the two OUTPUT parameters come only
        ' two uniqueidentifier inputs, four in all.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        ' Adds CREATE to the 2.5.9 list, so no procedure with this name may already exist.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_2_5_9()
        Return Tmp
    End Function

    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String
        ' Identical to the 2.5.9 list, with four parameters.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_0_0()
        Return Tmp
    End Function
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' With @SwTestaDirittiEsecuzione [bit] third, the count rises to five. No default is
        ' declared, so every call must pass it.
        Dim Tmp As String = "   @Ritorno [int] OUTPUT," &
                            "   @StringaErrore [nvarchar](4000) OUTPUT," &
                            "   @SwTestaDirittiEsecuzione [bit]," &
                            "   @SIDOrganizzazione [uniqueidentifier]," &
                            "   @SIDTipoHardware [uniqueidentifier]" &
                            " WITH EXECUTE AS OWNER" &
                            " AS" &
                            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
        Return Tmp
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' Builds the 3.5.0 declaration from the five-parameter list.
        Dim Tmp As String = " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
        Return Tmp
    End Function
End Class
