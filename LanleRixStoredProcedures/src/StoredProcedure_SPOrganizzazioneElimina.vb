''' <summary>
''' Produces the T-SQL that declares SPOrganizzazioneElimina as a CLR stored procedure bound to a
''' method of the same name in the LanleRixDatabase assembly. It takes the organization SID and
''' returns a code and an error string through OUTPUT parameters. Each version region pairs a
''' parameter list with a ScriptServicePack that puts CREATE PROCEDURE in front of it. The
''' constructor registers the name, type and creation version with the base class.
''' </summary>
Public Class StoredProcedure_SPOrganizzazioneElimina
    Inherits ElementoDatabaseGenerico

#Region " Versione 2.5.9 "
    Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)

        TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        NomeOggetto_inherited = "SPOrganizzazioneElimina"
        VersioneDiCreazione_inherited = New Version(2, 5, 0)
    End Sub

    ''' <summary>
    ''' Grants only view definition, to the public users. The trailing vbCr ends the statement line.
    ''' </summary>
    Overrides ReadOnly Property ScriptGrant() As String
        Get
            Return "grant view definition on [dbo].[" + NomeOggetto + "] to [" + UtentiPublic + "]" & vbCr
        End Get
    End Property

    ''' <summary>
    ''' Declares two OUTPUT values followed by the organization SID, whose position the CLR method
    ''' signature must match.
    ''' </summary>
    Overrides Function ScriptCreazioneParametri_2_5_9() As String
        Return _
            "   @Ritorno [int] OUTPUT," + _
            "   @StringaErrore [nvarchar](4000) OUTPUT," + _
            "   @SIDOrganizzazione [uniqueidentifier]" + _
            " WITH EXECUTE AS OWNER" + _
            " AS" + _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Overrides Function ScriptServicePack_2_5_9() As String
        Return " CREATE PROCEDURE [dbo].[" + NomeOggetto + "]" + ScriptCreazioneParametri_2_5_9()
    End Function
#End Region

#Region " Versione 3.0.0 "
    ''' <summary>
    ''' The text is identical to the 2.5.9 list, so the signature does not change in this version.
    ''' </summary>
    Overrides Function ScriptCreazioneParametri_3_0_0() As String
        Return _
            "   @Ritorno [int] OUTPUT," + _
            "   @StringaErrore [nvarchar](4000) OUTPUT," + _
            "   @SIDOrganizzazione [uniqueidentifier]" + _
            " WITH EXECUTE AS OWNER" + _
            " AS" + _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    Overrides Function ScriptServicePack_3_0_0() As String
        Return " CREATE PROCEDURE [dbo].[" + NomeOggetto + "]" + ScriptCreazioneParametri_3_0_0()
    End Function
#End Region

#Region " Versione 3.5.0 "
    Overrides Function ScriptCreazioneParametri_3_5_0() As String
        Return _
            "   @Ritorno [int] OUTPUT," + _
            "   @StringaErrore [nvarchar](4000) OUTPUT," + _
            "   @SwTestaDirittiEsecuzione [bit]," + _
            "   @SIDOrganizzazione [uniqueidentifier]" + _
            " WITH EXECUTE AS OWNER" + _
            " AS" + _
            " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" + NomeOggetto + "]"
    End Function

    ''' <summary>
    ''' Uses the 3.5.0 list; the space before CREATE and the leading spaces of the list keep the
    ''' tokens apart.
    ''' </summary>
    Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" + NomeOggetto + "]" + ScriptCreazioneParametri_3_5_0()
    End Function
#End Region

End Class
