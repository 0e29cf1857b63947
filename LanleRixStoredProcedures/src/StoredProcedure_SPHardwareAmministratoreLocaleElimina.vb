''' <summary>
''' Generates the CREATE PROCEDURE and GRANT text for SPHardwareAmministratoreLocaleElimina, a CLR
''' stored procedure created in schema version 3.5.0. ScriptServicePack_3_5_0 puts the procedure
''' header before the parameter text. There are seven parameters: the two outputs, the
''' execution-rights bit, the organisation and hardware identifiers, and the domain and user names.
''' It takes no note.
''' </summary>
Public Class StoredProcedure_SPHardwareAmministratoreLocaleElimina
    Inherits LanleRix.StoredProcedures.ElementoDatabaseGenerico


    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = StoredProcedures.TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPHardwareAmministratoreLocaleElimina"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#Region " Grant "


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim sb As String

            sb = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Execute is limited to SupervisoriLanleRix; UtentiPublic may only view the
            ' definition.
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
        ' Any parameter added after this one means adding a comma here, and the CLR method must
        ' change to match.
        sbScriptParametri.Append("   @NomeUtente [nvarchar](4000)")
        sbScriptParametri.Append(" WITH EXECUTE AS OWNER")
        sbScriptParametri.Append(" AS")
        sbScriptParametri.Append(" EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]")

        Return sbScriptParametri.ToString

    End Function

    ''' <summary>
    ''' Produces " CREATE PROCEDURE [dbo].[SPHardwareAmministratoreLocaleElimina]" followed by the
    ''' seven parameters.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
    End Function


#End Region

End Class
