''' <summary>
''' Builds the CREATE FUNCTION script for FNIsAWorkstationIAssist, which takes two GUIDs and returns
''' bit from the method of the same name in LanleRixDatabase, plus the script that grants view
''' definition and execute on it.
''' </summary>
Public Class Function_FNIsAWorkstationIAssist : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNIsAWorkstationIAssist"
		Me.VersioneDiCreazione_inherited = New Version(3, 5, 0)
	End Sub

	Public Overrides ReadOnly Property ScriptGrant() As String
		Get
			Dim StringaDaRitornare As String

               StringaDaRitornare = "grant view definition on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]" & vbCr
               StringaDaRitornare &= "grant execute on [dbo].[" & Me.NomeOggetto & "] to [" & FunzioniComuni35.UtentiPublic & "]"

			ScriptGrant = StringaDaRitornare
		End Get
	End Property

	Public Overrides Function ScriptCreazioneParametri_3_5_0() As String
		Dim StringaDaRitornare As String

           ' The function has two uniqueidentifier arguments and a bit result. T-SQL reads the bit
           ' as 1, 0 or NULL, so callers test it with = 1 rather than using it as a boolean
           ' expression.
           StringaDaRitornare = "   (@SIDOrganizzazione [uniqueidentifier]," & _
                                               "    @SIDPostazioneAssistita [uniqueidentifier])" & _
                                               " RETURNS [bit] WITH EXECUTE AS OWNER" & _
               " AS " & _
               " EXTERNAL NAME [LanleRixDatabase].[LanleRix.Database.UserDefinedFunctions].[" & Me.NomeOggetto & "]"

		ScriptCreazioneParametri_3_5_0 = StringaDaRitornare
	End Function

	Public Overrides Function ScriptServicePack_3_5_0() As String
		Dim StringaDaRitornare As String

		StringaDaRitornare = " CREATE FUNCTION [dbo].[" & Me.NomeOggetto & "]" & Me.ScriptCreazioneParametri_3_5_0
		ScriptServicePack_3_5_0 = StringaDaRitornare
	End Function
End Class
