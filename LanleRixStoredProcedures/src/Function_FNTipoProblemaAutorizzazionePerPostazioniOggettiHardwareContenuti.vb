' Produces the T-SQL that creates the CLR scalar function
' FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti and grants it. The constructor
' sets the kind, the name and version 3.5.0. ScriptServicePack_3_5_0 puts a CREATE header in front
' of the clause from ScriptCreazioneParametri_3_5_0. ScriptGrant then gives rights on that same
' object.
Imports System
Imports System.Text

Public Class Function_FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti
    Inherits ElementoDatabaseGenerico

#Region "Metodi Interni"

    ''' <summary>
    ''' The creation version 3.5.0 pairs with the _3_5_0 script overrides below.
    ''' </summary>
    Public Sub New(VersioneSchema As Version)
        MyBase.New(VersioneSchema)
        Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
        Me.NomeOggetto_inherited = "FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti"
        Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
    End Sub

#End Region

#Region "Metodi derivati"

    Public Overrides ReadOnly Property [ScriptGrant] As String
        Get
            Dim sGrant As New StringBuilder()

            ' The grantee is FunzioniComuni35.UtentiPublic, wrapped in brackets.
            sGrant.Append("grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr)
            sGrant.Append("grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]")

            Return sGrant.ToString()
        End Get
    End Property
    Public Overrides Function ScriptCreazioneParametri_3_5_0() As String

        ' There are four uniqueidentifier inputs and a bit result. Because SQL function arguments
        ' are positional, the order here must match the order of the CLR method's parameters.
        Return "   (@SIDOrganizzazione [uniqueidentifier]," & _
                "    @SIDTipoProblema1 [uniqueidentifier]," & _
                "    @SIDTipoProblema2 [uniqueidentifier]," & _
                "    @SIDTipoProblema3 [uniqueidentifier])" & _
                " RETURNS [bit] WITH EXECUTE AS OWNER" & _
                " AS " & _
                " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

    End Function

    Public Overrides Function ScriptServicePack_3_5_0() As String

        ' For example, it yields " CREATE FUNCTION
        ' [dbo].[FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti]
        ' (@SIDOrganizzazione ...".
        Return " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0()

    End Function

#End Region
End Class
