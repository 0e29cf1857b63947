Public Class StoredProcedure_SPHardwareAmministratoreLocaleDisapprova
    Inherits LanleRix.StoredProcedures.ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = StoredProcedures.TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPHardwareAmministratoreLocaleDisapprova"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#Region " Grant "


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sb As String

            sb = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute only for SupervisoriLanleRix; view definition for UtentiPublic.
            sb += "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.SupervisoriLanleRix & "]"

            Return sb

        End Get
    End Property


#End Region

#Region " Versione 3.5.0 "


    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        Dim sbScriptParametri As New Text.StringBuilder()

        sbScriptParametri.Append("   @Ritorno [int] OUTPUT,")
        sbScriptParametri.Append("   @StringaErrore [nvarchar](4000) OUTPUT,")
        sbScriptParametri.Append("   @SwTestaDirittiEsecuzione [bit],")
        sbScriptParametri.Append("   @SIDOrganizzazione [uniqueidentifier],")
        sbScriptParametri.Append("   @SIDHardware [uniqueidentifier],")
        sbScriptParametri.Append("   @NomeDominio [nvarchar](4000),")
        sbScriptParametri.Append("   @NomeUtente [nvarchar](4000),")
        ' nvarchar(max) lets the note exceed the 4000 characters allowed for the domain and user
        ' names.
        sbScriptParametri.Append("   @Note [nvarchar](max)")
        sbScriptParametri.Append(" WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    ''' <summary>
    ''' Produces " CREATE PROCEDURE [dbo].[SPHardwareAmministratoreLocaleDisapprova]" followed by
    ''' the eight-parameter list.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function


#End Region

End Class
