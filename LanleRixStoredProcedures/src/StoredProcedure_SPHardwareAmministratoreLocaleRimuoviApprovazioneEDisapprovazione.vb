''' <summary>
''' Generates the CREATE PROCEDURE and GRANT text for
''' SPHardwareAmministratoreLocaleRimuoviApprovazioneEDisapprovazione, a CLR stored procedure
''' created in schema version 3.5.0. ScriptServicePack_3_5_0 prefixes the procedure header to the
''' parameter text. Its seven parameters are the same, in the same order, as those of
''' SPHardwareAmministratoreLocaleElimina.
''' </summary>
Public Class StoredProcedure_SPHardwareAmministratoreLocaleRimuoviApprovazioneEDisapprovazione
    Inherits LanleRix.StoredProcedures.ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = StoredProcedures.TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPHardwareAmministratoreLocaleRimuoviApprovazioneEDisapprovazione"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#Region " Grant "


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sb As String

            sb = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Only SupervisoriLanleRix may execute; UtentiPublic may view the definition.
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
        sbScriptParametri.Append("   @NomeUtente [nvarchar](4000)")
        sbScriptParametri.Append(" WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    ''' <summary>
    ''' Produces " CREATE PROCEDURE
    ''' [dbo].[SPHardwareAmministratoreLocaleRimuoviApprovazioneEDisapprovazione]" plus the
    ''' parameters, with EXTERNAL NAME pointing at a CLR method of that same long name.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function


#End Region

End Class
