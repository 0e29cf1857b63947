' Holds one remote-control entry's image as a hex string, a byte array and a memory stream, and
' keeps the three forms in step whenever the image or the string is set. Indexed properties read
' and write one string value per slot through LeggiValoreSTRINGZ and ScriviValoreSTRINGZ, under
' the RemoteControl subkey of REGISTRY_KEY_CU_GRAFICI for the current user. Each slot's value name
' is the field prefix followed by a three-digit slot number. These registry properties bypass the
' in-memory fields. The hex helpers at the end convert between bytes and the stored string.
Imports System.Windows.Forms.DataVisualization

#Region "Registro di Sistema"
Public Class OggettoControlloRemoto2
	Dim REGISTRY_KEY_CU_REMOTE_CONTROL As String = "RemoteControl"
	Dim REGISTRY_VALUE_REMOTE_CONTROL_Titolo As String = "Titolo"
	Dim REGISTRY_VALUE_REMOTE_CONTROL_Path As String = "Path"
	Dim REGISTRY_VALUE_REMOTE_CONTROL_StringaParametri As String = "StringaParametri"
	Dim REGISTRY_VALUE_REMOTE_CONTROL_StringaParametriSendKeys As String = "StringaParametriSendKeys"
	Dim REGISTRY_VALUE_REMOTE_CONTROL_IconaStringa As String = "IconaStringa"

	Dim TitoloControlloRemoto_internal As String = ""
	Dim PathProgrammaEseguibile_internal As String = ""
	Dim StringaParametri_internal As String = ""
	Dim StringaParametriSendKeys_internal As String = ""
	Dim IconaControllo_internal As System.Drawing.Image
	Dim SwOggettoEliminato_internal As Boolean = False
	''' <summary>
	''' The byte array and the stream are always rebuilt from ImmagineStringa_internal, which is the
	''' master copy of the image.
	''' </summary>
	Dim ImmagineMemoryStream_internal As IO.MemoryStream
	Dim ImmagineStringa_internal As String = ""
	Dim ImmagineByteArray_internal As Byte()

	Sub New()
		CancellaDati()
	End Sub
	''' <summary>
	''' Only the text fields and the deleted flag are reset. The image string, bytes and stream keep
	''' their values.
	''' </summary>
	Sub CancellaDati()
		TitoloControlloRemoto_internal = ""
		PathProgrammaEseguibile_internal = ""
		StringaParametri_internal = ""
		StringaParametriSendKeys_internal = ""
		SwOggettoEliminato_internal = False
	End Sub
	Public Property Immagine() As System.Drawing.Image
		Get
			Dim MyImage As System.Drawing.Image
			' The bytes and the stream are rebuilt from the hex string on every read. An empty,
			' two-character or odd-length string yields no bytes and no stream, so FromStream
			' throws and the getter returns Nothing. The same happens for bytes that are not a
			' readable image.
			ImmagineByteArray_internal = StringToByteArray(ImmagineStringa_internal)
			If ImmagineByteArray_internal Is Nothing Then ImmagineMemoryStream_internal = Nothing Else ImmagineMemoryStream_internal = New System.IO.MemoryStream(ImmagineByteArray_internal)
			Try
				MyImage = System.Drawing.Image.FromStream(ImmagineMemoryStream_internal)
			Catch ex As Exception
				MyImage = Nothing
			End Try
			Return MyImage
		End Get
		Set(ByVal value As System.Drawing.Image)
			' value must not be Nothing, because reading RawFormat on it would throw before
			' anything is stored.
			ImmagineMemoryStream_internal = New System.IO.MemoryStream()
			' Saving in the image's own RawFormat keeps its original encoding; an image made in
			' memory has no encoder for its RawFormat and is saved as PNG. All three stored
			' forms are then updated together.
			Dim FormatoImmagine As System.Drawing.Imaging.ImageFormat = value.RawFormat
			If FormatoImmagine.Guid = System.Drawing.Imaging.ImageFormat.MemoryBmp.Guid Then FormatoImmagine = System.Drawing.Imaging.ImageFormat.Png
			value.Save(ImmagineMemoryStream_internal, FormatoImmagine)
			ImmagineByteArray_internal = ImmagineMemoryStream_internal.ToArray
			ImmagineStringa_internal = ByteArrayToString(ImmagineByteArray_internal)
		End Set
	End Property
	Public Property ImmagineStringa() As String
		Get
			Return ImmagineStringa_internal
		End Get
		Set(ByVal value As String)
			' The string is stored as given. Invalid hex pairs become 0 bytes, and an unusable
			' length leaves the bytes and the stream as Nothing.
			ImmagineStringa_internal = value
			ImmagineByteArray_internal = StringToByteArray(ImmagineStringa_internal)
			If ImmagineByteArray_internal Is Nothing Then ImmagineMemoryStream_internal = Nothing Else ImmagineMemoryStream_internal = New System.IO.MemoryStream(ImmagineByteArray_internal)
		End Set
	End Property
	Public ReadOnly Property ImmagineMemoryStream() As IO.MemoryStream
		Get
			Return ImmagineMemoryStream_internal
		End Get
	End Property
	Public ReadOnly Property ImmagineByteArray() As Byte()
		Get
			Return ImmagineByteArray_internal
		End Get
	End Property
	''' <summary>
	''' As the default property, obj(3) reads or writes the title of slot 3.
	''' </summary>
	Default Public Property Titolo(ByVal i As Short) As String
		Get
			Dim Ris As String
			' Indexes above 999 are clamped to 999. Negative indexes are not clamped.
			If i > 999 Then i = 999
			' The index is zero-padded to three digits. 7 gives "0007" and then "007", and 42
			' gives "042", so the value name becomes "Titolo007". An index of -5 gives "0-5".
			Dim NomeChiave As String = Right("000" & i, 3)
			Ris = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_REMOTE_CONTROL, REGISTRY_VALUE_REMOTE_CONTROL_Titolo & NomeChiave, "")
			Return Ris
		End Get
		Set(ByVal StringaTime As String)
			If i > 999 Then i = 999
			Dim NomeChiave As String = Right("000" & i, 3)
			ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_REMOTE_CONTROL, REGISTRY_VALUE_REMOTE_CONTROL_Titolo & NomeChiave, StringaTime)
		End Set
	End Property
	''' <summary>
	''' Uses the same clamping and numbering as Titolo, with the "Path" prefix.
	''' </summary>
	Public Property Path(ByVal i As Short) As String
		Get
			Dim Ris As String
			If i > 999 Then i = 999
			Dim NomeChiave As String = Right("000" & i, 3)
			Ris = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_REMOTE_CONTROL, REGISTRY_VALUE_REMOTE_CONTROL_Path & NomeChiave, "")
			Return Ris
		End Get
		Set(ByVal StringaTime As String)
			If i > 999 Then i = 999
			Dim NomeChiave As String = Right("000" & i, 3)
			ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_REMOTE_CONTROL, REGISTRY_VALUE_REMOTE_CONTROL_Path & NomeChiave, StringaTime)
		End Set
	End Property
	''' <summary>
	''' Uses the same slot scheme, with the "StringaParametri" prefix.
	''' </summary>
	Public Property StringaParametri(ByVal i As Short) As String
		Get
			Dim Ris As String
			If i > 999 Then i = 999
			Dim NomeChiave As String = Right("000" & i, 3)
			Ris = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_REMOTE_CONTROL, REGISTRY_VALUE_REMOTE_CONTROL_StringaParametri & NomeChiave, "")
			Return Ris
		End Get
		Set(ByVal StringaTime As String)
			If i > 999 Then i = 999
			Dim NomeChiave As String = Right("000" & i, 3)
			ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_REMOTE_CONTROL, REGISTRY_VALUE_REMOTE_CONTROL_StringaParametri & NomeChiave, StringaTime)
		End Set
	End Property
	''' <summary>
	''' Uses the same slot scheme, with the "StringaParametriSendKeys" prefix.
	''' </summary>
	Public Property StringaParametriSendKeys(ByVal i As Short) As String
		Get
			Dim Ris As String
			If i > 999 Then i = 999
			Dim NomeChiave As String = Right("000" & i, 3)
			Ris = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_REMOTE_CONTROL, REGISTRY_VALUE_REMOTE_CONTROL_StringaParametriSendKeys & NomeChiave, "")
			Return Ris
		End Get
		Set(ByVal StringaTime As String)
			If i > 999 Then i = 999
			Dim NomeChiave As String = Right("000" & i, 3)
			ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_REMOTE_CONTROL, REGISTRY_VALUE_REMOTE_CONTROL_StringaParametriSendKeys & NomeChiave, StringaTime)
		End Set
	End Property
	''' <summary>
	''' Uses the same slot scheme, with the "IconaStringa" prefix. It is separate from the in-memory
	''' image fields.
	''' </summary>
	Public Property IconaStringa(ByVal i As Short) As String
		Get
			Dim Ris As String
			If i > 999 Then i = 999
			Dim NomeChiave As String = Right("000" & i, 3)
			Ris = LeggiValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_REMOTE_CONTROL, REGISTRY_VALUE_REMOTE_CONTROL_IconaStringa & NomeChiave, "")
			Return Ris
		End Get
		Set(ByVal StringaTime As String)
			If i > 999 Then i = 999
			Dim NomeChiave As String = Right("000" & i, 3)
			ScriviValoreSTRINGZ(TipoChiave.CURRENT_USER, REGISTRY_KEY_CU_GRAFICI, REGISTRY_KEY_CU_REMOTE_CONTROL, REGISTRY_VALUE_REMOTE_CONTROL_IconaStringa & NomeChiave, StringaTime)
		End Set
	End Property
	''' <summary>
	''' This flag lives only in memory and is never written to the registry.
	''' </summary>
	Public Property OggettoEliminato As Boolean
		Get
			Return SwOggettoEliminato_internal
		End Get
		Set(value As Boolean)
			SwOggettoEliminato_internal = value
		End Set
	End Property
	''' <summary>
	''' Only even lengths above 2 are converted. Otherwise Ris stays Nothing and Nothing is
	''' returned. For "0A1B", ReDim Ris(1) gives two bytes: i=1 fills index 0 with "0A", which is
	''' 10, and i=3 fills index 1 with "1B", which is 27.
	''' </summary>
	Function StringToByteArray(ByVal StringaHex As String) As Byte()
		Dim Ris() As Byte

		If Len(StringaHex) > 2 AndAlso Len(StringaHex) Mod 2 = 0 Then
			ReDim Ris((Len(StringaHex) - 1) \ 2)
			For i As Integer = 1 To Len(StringaHex) - 1 Step 2
				' i is always odd here, so (i - 1) / 2 is a whole number even though it is a
				' floating-point division.
				Ris(((i - 1) / 2)) = StringToByte(Mid(StringaHex, i, 2))
			Next
		End If
		Return Ris
	End Function
	''' <summary>
	''' The pair is upper-cased and both characters are checked as hex digits. Any invalid pair
	''' gives 0. For "3c": "3C" gives 3*16 = 48, and C adds 12, for 60.
	''' </summary>
	Function StringToByte(ByVal StringaHex As String) As Byte
		StringaHex = (UCase(StringaHex))
		Dim APrimaCifra As String = Left(StringaHex, 1)
		Dim ADopoCifra As String = Right(StringaHex, 1)
		Dim Ris As Byte
		If ((APrimaCifra <= "F" And APrimaCifra >= "A") Or (APrimaCifra <= "9" And APrimaCifra >= "0")) And ((ADopoCifra <= "F" And ADopoCifra >= "A") Or (ADopoCifra <= "9" And ADopoCifra >= "0")) Then
			Select Case APrimaCifra
				Case "F" : Ris = 240
				Case "E" : Ris = 224
				Case "D" : Ris = 208
				Case "C" : Ris = 192
				Case "B" : Ris = 176
				Case "A" : Ris = 160
				' For a digit from 0 to 9, Val gives its number, and multiplying by 16 puts it in
				' the high nibble.
				Case Else : Ris = Val(APrimaCifra) * 16
			End Select
			Select Case ADopoCifra
				Case "F" : Ris = Ris + 15
				Case "E" : Ris = Ris + 14
				Case "D" : Ris = Ris + 13
				Case "C" : Ris = Ris + 12
				Case "B" : Ris = Ris + 11
				Case "A" : Ris = Ris + 10
				Case Else : Ris = Ris + Val(ADopoCifra)
			End Select
		Else
			Ris = 0
		End If
		Return Ris
	End Function
	Function ByteArrayToString(ByVal ByteArray() As Byte) As String
		' BitConverter gives "0A-1B". Removing the dashes gives "0A1B" in upper case, which
		' StringToByteArray reads back. A Nothing array throws ArgumentNullException.
		Return BitConverter.ToString(ByteArray).Replace("-", "")
	End Function

End Class
#End Region
