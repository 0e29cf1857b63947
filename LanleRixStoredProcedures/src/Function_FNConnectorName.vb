''' <summary>
''' Builds the scripts that create the SQL CLR scalar function FNConnectorName and grant access to
''' it. The function takes one connector GUID and returns nvarchar(4000), and the grant gives view
''' definition and execute rights to the FunzioniComuni35.UtentiPublic principal.
''' </summary>
Public Class Function_FNConnectorName : Inherits ElementoDatabaseGenerico

	Public Sub New(ByVal VersioneSchema As Version)
		MyBase.New(VersioneSchema)
		Me.TipoOggetto_inherited = TipoOggetto.FUNZIONE
		Me.NomeOggetto_inherited = "FNConnectorName"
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

		' With a single argument, calls take the form dbo.FNConnectorName(@guid), and the result
		' is limited to 4000 characters.
		StringaDaRitornare = "   (@GUIDConnettore [uniqueidentifier])" & _
			" RETURNS [nvarchar](4000) WITH EXECUTE AS OWNER" & _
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
