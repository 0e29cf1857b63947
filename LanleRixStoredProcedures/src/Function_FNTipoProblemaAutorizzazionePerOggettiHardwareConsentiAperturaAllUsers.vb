' Produces the T-SQL that creates the CLR scalar function
' FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaAllUsers and grants it. The
' constructor sets the kind, the name and version 3.5.0. ScriptServicePack_3_5_0 puts the CREATE
' header in front of the clause from ScriptCreazioneParametri_3_5_0. ScriptGrant returns two
' GRANTs on the same name.
Imports System
Imports System.Text

Public Class Function_FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaAllUsers
    Inherits ElementoDatabaseGenerico

#Region "Metodi Interni"

    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaAllUsers"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Metodi derivati"

    Public Overrides ReadOnly Property [ScriptGrant] As String
        Get
            Dim sGrant As New StringBuilder()

            ' The statements are separated by vbCr (carriage return only), not CR+LF.
            sGrant.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sGrant.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return sGrant.ToString()
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' There are four uniqueidentifier inputs with no @SIDTipoChiamata, unlike
        ' FNTipoChiamataTipoProblemaAutorizzato. The result is bit.
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                "    @SIDTipoProblema1 [uniqueidentifier]," & _
                "    @SIDTipoProblema2 [uniqueidentifier]," & _
                "    @SIDTipoProblema3 [uniqueidentifier])" & _
                " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                " AS " & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' CREATE FUNCTION has to start its own batch, so this text cannot share one with the
        ' GRANTs that follow it.
        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

    End Function

#End Region
End Class
