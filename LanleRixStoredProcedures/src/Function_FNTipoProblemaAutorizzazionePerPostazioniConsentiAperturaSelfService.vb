' Produces the T-SQL that creates the CLR scalar function
' FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaSelfService and grants it. Its clause
' is identical to the AllUsers variant, so only the name tells them apart. ScriptServicePack_3_5_0
' builds the CREATE from that clause. ScriptGrant supplies VIEW DEFINITION and EXECUTE on the same
' name.
Imports System
Imports System.Text

Public Class Function_FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaSelfService
    Inherits ElementoDatabaseGenerico

#Region "Metodi Interni"

    ''' <summary>
    ''' The name set here appears in the CREATE header, in EXTERNAL NAME and in both GRANTs.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaSelfService"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Metodi derivati"

    Public Overrides ReadOnly Property [ScriptGrant] As String
        Get
            Dim sGrant As New StringBuilder()

            ' The two statements are separated by a lone carriage return (vbCr), with nothing
            ' after the second.
            sGrant.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sGrant.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return sGrant.ToString()
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' There are four uniqueidentifier inputs and a bit result (0, 1 or NULL). WITH EXECUTE AS
        ' OWNER runs the CLR body under the owner's context.
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                "    @SIDTipoProblema1 [uniqueidentifier]," & _
                "    @SIDTipoProblema2 [uniqueidentifier]," & _
                "    @SIDTipoProblema3 [uniqueidentifier])" & _
                " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                " AS " & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

    End Function

    ''' <summary>
    ''' The leading space lets this text be appended to other text without merging tokens.
    ''' </summary>
    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' EXTERNAL NAME needs assembly [LanleRixDatabase] to be registered. A plain CREATE
        ' needs the function to be absent.
        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

    End Function

#End Region
End Class
