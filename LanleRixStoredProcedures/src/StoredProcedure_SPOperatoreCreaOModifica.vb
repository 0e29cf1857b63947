' Produces the deployment scripts for the CLR procedure SPOperatoreCreaOModifica, created in
' 2.5.0. Each version's parameter method assembles its clause in a StringBuilder: first the
' parameter list, then the WITH EXECUTE AS OWNER and EXTERNAL NAME tail. The ServicePack method
' then adds the CREATE PROCEDURE header. Versions 2.5.9 and 3.0.0 use the same 8 parameters, and
' 3.5.0 uses 12. Unlike the support-group procedures, this one already has @StringaErrore in
' 2.5.9.
Imports System.Text

Public Class StoredProcedure_SPOperatoreCreaOModifica
    Inherits ElementoDatabaseGenerico

#Region "Costruttori"

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)

        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPOperatoreCreaOModifica"
        Me.VersioneDiCreazione_inherited = New Version(2, 5, 0)

    End Sub

#End Region

    ''' <summary>
    ''' Both grants appear in one string, split by vbCr.
    ''' </summary>
    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim s As String

            s = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            s += "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return s
        End Get
    End Property

#Region "Creazione Parametri nelle varie versioni"

#Region "2.5.9"

    Public Overrides Function ScriptCreazioneParametri_2_5_9() As String

        ' Two Appends, parameters and then the tail, produce the same text that one concatenation
        ' would.
        Dim sb As StringBuilder


        sb = New StringBuilder

        ' Eight parameters, the two OUTPUTs first. The last fragment, @TelefonoOperatore,
        ' deliberately has no comma, because the next Append begins with " WITH".
        sb.Append("   @Ritorno [int] OUTPUT," &
                  "   @StringaErrore [nvarchar](4000) OUTPUT," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDGruppoSupporto [uniqueidentifier]," &
                  "   @LoginOperatore [nvarchar](4000)," &
                  "   @DescrizioneOperatore [nvarchar](4000)," &
                  "   @EMailOperatore [nvarchar](4000)," &
                  "   @TelefonoOperatore [nvarchar](4000)")


        ' The leading space before WITH separates it from the final parameter. The method name in
        ' EXTERNAL NAME comes from NomeOggetto.
        sb.Append(" WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sb.ToString

    End Function

    Public Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_2_5_9
    End Function

#End Region

#Region "3.0.0"
    ''' <summary>
    ''' Repeats the 2.5.9 list unchanged, so the signature does not change between 2.5.9 and 3.0.0.
    ''' </summary>
    Public Overrides Function ScriptCreazioneParametri_3_0_0() As String

        Dim sb As StringBuilder


        sb = New StringBuilder

        sb.Append("   @Ritorno [int] OUTPUT," &
                  "   @StringaErrore [nvarchar](4000) OUTPUT," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDGruppoSupporto [uniqueidentifier]," &
                  "   @LoginOperatore [nvarchar](4000)," &
                  "   @DescrizioneOperatore [nvarchar](4000)," &
                  "   @EMailOperatore [nvarchar](4000)," &
                  "   @TelefonoOperatore [nvarchar](4000)")


        sb.Append(" WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sb.ToString

    End Function

    Public Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_0_0
    End Function

#End Region

#Region "3.5.0"
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim sb As StringBuilder


        sb = New StringBuilder

        sb.Append("   @Ritorno [int] OUTPUT," &
                  "   @StringaErrore [nvarchar](4000) OUTPUT," &
                  "   @SwTestaDirittiEsecuzione [bit]," &
                  "   @SIDOrganizzazione [uniqueidentifier]," &
                  "   @SIDTipoGruppoSupporto1 [uniqueidentifier]," &
                  "   @SIDTipoGruppoSupporto2 [uniqueidentifier]," &
                  "   @SIDGruppoSupporto [uniqueidentifier]," &
                  "   @LoginOperatore [nvarchar](4000)," &
                  "   @DescrizioneOperatore [nvarchar](4000)," &
                  "   @SwDisabled [bit]," &
                  "   @EMailOperatore [nvarchar](4000)," &
                  "   @TelefonoOperatore [nvarchar](4000)")


        sb.Append(" WITH EXECUTE AS OWNER" &
                  " AS" &
                  " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Returns the header plus the 3.5.0 clause.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function

#End Region

#End Region

End Class
