''' <summary>
''' Produces the creation and permission scripts for the CLR stored procedure
''' SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoChiusura, introduced with schema 3.5.0. The
''' constructor sets the name, kind and creation version on the base element.
''' ScriptServicePack_3_5_0 adds the CREATE PROCEDURE header to the parameter and binding text, and
''' ScriptGrant supplies the permissions.
''' </summary>
Public Class StoredProcedure_SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoChiusura
    Inherits ElementoDatabaseGenerico

    Public Sub New(ByVal VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoChiusura"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim StringaGrant As String
            StringaGrant = ""
            StringaGrant = "grant view definition on [dbo].[" & NomeOggetto & "] to [" & UtentiPublic & "]" & vbCr
            ' Unlike every other procedure here, execute also goes to OperatoriLanleRix and
            ' CallCenterLanleRix. A single GRANT lists all three principals, separated by
            ' commas.
            StringaGrant = StringaGrant & "grant execute on [dbo].[" & NomeOggetto & "] to [" & SupervisoriLanleRix & _
                                        "], [" & OperatoriLanleRix & _
                                        "], [" & CallCenterLanleRix & "]"
            Return StringaGrant
        End Get
    End Property

    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' The procedure takes one level-1 SID followed by three SIDTipoSoluzione levels. The
        ' assembly method must accept these parameters in this order with compatible types, and
        ' the OUTPUT ones map to by-reference arguments.
        Return "   @Ritorno [int] OUTPUT," & _
                "   @StringaErrore [nvarchar](4000) OUTPUT," & _
                "   @SwTestaDirittiEsecuzione [bit]," & _
                "   @SIDOrganizzazione [uniqueidentifier]," & _
                "   @SIDTipoProblema1 [uniqueidentifier]," & _
                "   @SIDTipoSoluzione1 [uniqueidentifier]," & _
                "   @SIDTipoSoluzione2 [uniqueidentifier]," & _
                "   @SIDTipoSoluzione3 [uniqueidentifier]" & _
                " WITH EXECUTE AS OWNER" & _
                " AS" & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        ' The result starts ' CREATE PROCEDURE
        ' [dbo].[SPTipoProblema1RimuoviTipoSoluzioneAutorizzatoChiusura]   @Ritorno [int]
        ' OUTPUT,'. The parameter text begins with spaces, so no separator is added here.
        Return " CREATE PROCEDURE [dbo].[" & NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()

    End Function

End Class
