''' <summary>
''' Supplies the permission script and the 3.5.0 creation script for a CLR-backed SQL Server stored
''' procedure. ScriptServicePack_3_5_0 puts a CREATE PROCEDURE header before the parameter text from
''' ScriptCreazioneParametri_3_5_0, and both take the name from NomeOggetto.
''' </summary>
Public Class StoredProcedure_SPChiamataMiaChiudi
    Inherits ElementoDatabaseGenerico

    Sub New(ByVal VersioneSchema As Version)
        MyBase.new(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.STOREDPROCEDURE
        Me.NomeOggetto_inherited = "SPChiamataMiaChiudi"

        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub


    Public Overrides ReadOnly Property ScriptGrant() As String
        Get
            Dim Testo As String = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
            ' Both GRANTs name UtentiPublic, so execute is open to that role as well as view
            ' definition.
            Testo = Testo + "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

            Return Testo
        End Get
    End Property

#Region " Versione 3.5.0 "
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
        ' Eleven parameters, with only @Ritorno and @StringaErrore as OUTPUT. Three
        ' @SIDTipoSoluzione values and @NoteSoluzione are passed, and unlike the other 3.5.0 lists
        ' here there is no @TestoWorkinfo or @SwPublic.
        ScriptCreazioneParametri_3_5_0 = _
         "   @Ritorno [int] OUTPUT," & _
         "   @StringaErrore [nvarchar](4000) OUTPUT," & _
         "   @SwTestaDirittiEsecuzione [bit]," & _
         "   @SIDOrganizzazione [uniqueidentifier]," & _
         "   @SIDTipoChiamata [uniqueidentifier]," & _
         "   @AnnoRiferimento [smallint]," & _
         "   @NumeroChiamata [int]," & _
         "   @SIDTipoSoluzione1 [uniqueidentifier]," & _
         "   @SIDTipoSoluzione2 [uniqueidentifier]," & _
         "   @SIDTipoSoluzione3 [uniqueidentifier]," & _
         "   @NoteSoluzione [nvarchar](MAX)" & _
         " WITH EXECUTE AS OWNER" & _
         " AS" & _
         " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.StoredProcedures].[" & Me.NomeOggetto & "]"
    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String
        Return " CREATE PROCEDURE [dbo].[" & Me.NomeOggetto & "]" & ScriptCreazioneParametri_3_5_0()
    End Function
#End Region
End Class
