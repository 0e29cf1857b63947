Imports System.IO
Imports System.Security.Cryptography

Partial Public Class ChiaviRegistro

#Region "COSTANTI CHIAVI DI REGISTRY"

#End Region

	''' <summary>
	''' Funzione che legge i parametri del Connettore RALBETO dalla chiave di LocalMachine della base dati di Windows
	''' </summary>
	''' <returns>Booleana, TRUE se l'esito è positivo, FALSE se l'esito è negativo
	''' </returns>
	Public Function LeggiChiaveLMGarbevoConnettoriBrariDex(ByRef NomeServerLanleRix As String, ByRef NomeDataBaseLanleRix As String, ByRef ConnectionTimeOut As Int16, ByRef AsyncQueryTimeOut As Int16, ByRef SleepThreadTimeOut As Int16, ByRef NomeServerRALBETO As String, ByRef NomeDataBaseRALBETO As String, ByRef CulturaDiDefault As System.Globalization.CultureInfo) As Boolean
		Dim RegistryKeyConnettore As Microsoft.Win32.RegistryKey
		Dim ErroreLettura As Boolean

		ErroreLettura = False

		Try
			' Apro la chiave del Connettore RALBETO
			RegistryKeyConnettore = Me.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_PARTIAL_PATH_GarbeVo_Connettori_BrariDex, False)
		Catch ex As Exception
			ErroreLettura = True
		End Try

		' When the key cannot be opened, no ByRef argument is written and the function returns
		' False.
		If RegistryKeyConnettore Is Nothing Then
			ErroreLettura = True
		End If

		If Not ErroreLettura Then
			' Leggo il nome del server
			Try
				' A missing value leaves Nothing here, not "", and does not count as a failure.
				NomeServerLanleRix = RegistryKeyConnettore.GetValue(REGISTRY_VALUE_NomeServerLanleRix)
			Catch ex As Exception
				ErroreLettura = True
				NomeServerLanleRix = ""
			End Try
			' Leggo il nome del database
			Try
				NomeDataBaseLanleRix = RegistryKeyConnettore.GetValue(REGISTRY_VALUE_NomeDataBaseLanleRix)
			Catch ex As Exception
				ErroreLettura = True
				NomeDataBaseLanleRix = ""
			End Try
			' Leggo il timeout di connessione
			Try
				' A missing value comes back as Nothing, which CShort turns into 0 without
				' raising. Only a value outside -32768..32767 or one that cannot be converted
				' falls back to the minimum and makes the call return False.
				ConnectionTimeOut = CShort(RegistryKeyConnettore.GetValue(REGISTRY_VALUE_ConnectionTimeOut))
			Catch ex As Exception
				ErroreLettura = True
				ConnectionTimeOut = VALORE_MINIMO_CONNECTION_TIME_OUT
			End Try
			' Leggo il nome del server RALBETO
			Try
				NomeServerRALBETO = RegistryKeyConnettore.GetValue(REGISTRY_VALUE_NomeServerRALBETO)
			Catch ex As Exception
				ErroreLettura = True
				NomeServerRALBETO = ""
			End Try
			' Leggo il nome del database RALBETO
			Try
				NomeDataBaseRALBETO = RegistryKeyConnettore.GetValue(REGISTRY_VALUE_NomeDataBaseRALBETO)
			Catch ex As Exception
				ErroreLettura = True
				NomeDataBaseRALBETO = ""
			End Try
			' Leggo la cultura di default
			Try
				' An absent or unknown culture name falls back to en-US without affecting the
				' return value.
				CulturaDiDefault = New System.Globalization.CultureInfo(RegistryKeyConnettore.GetValue(REGISTRY_VALUE_DefaultCulture).ToString)
			Catch ex As Exception
				CulturaDiDefault = New System.Globalization.CultureInfo("en-US")
			End Try
			' Leggo il timeout delle query asincrone
			Try
				AsyncQueryTimeOut = CShort(RegistryKeyConnettore.GetValue(REGISTRY_VALUE_AsyncQueryTimeOut))
			Catch ex As Exception
				AsyncQueryTimeOut = VALORE_MINIMO_ASYNCQUERY_TIME_OUT
				ErroreLettura = True
			End Try
			' Leggo il timeout di attesa del thread
			Try
				SleepThreadTimeOut = CShort(RegistryKeyConnettore.GetValue(REGISTRY_VALUE_SleepThreadTimeOut))
			Catch ex As Exception
				SleepThreadTimeOut = VALORE_MINIMO_SLEEPTHREAD_TIME_OUT
				ErroreLettura = True
			End Try
			RegistryKeyConnettore.Close()
		End If

		' Restituisco TRUE (Positivo) o FALSE (Negativo) se sono riuscito a leggere tutto
		Return Not ErroreLettura
	End Function

	''' <summary>
	''' Funzione che legge i parametri del Connettore dalla chiave di LocalMachine della base dati di Windows
	''' </summary>
	''' <returns>Booleana, TRUE se l'esito è positivo, FALSE se l'esito è negativo
	''' </returns>
	Public Function LeggiChiaveLMGarbevoConnettoriLanleRixCon(ByRef NomeServerLanleRix As String, ByRef NomeDataBaseLanleRix As String, ByRef ConnectionTimeOut As Int16, ByRef AsyncQueryTimeOut As Int16, ByRef SleepThreadTimeOut As Int16, ByRef CulturaDiDefault As System.Globalization.CultureInfo) As Boolean
		Dim RegistryKeyConnettore As Microsoft.Win32.RegistryKey
		Dim ErroreLettura As Boolean

		ErroreLettura = False

		Try
			' Apro la chiave del Connettore
			RegistryKeyConnettore = Me.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_PARTIAL_PATH_GarbeVo_Connettori_LanleRixCon, False)
		Catch ex As System.Security.SecurityException
			ErroreLettura = True
		End Try

		If RegistryKeyConnettore Is Nothing Then
			ErroreLettura = True
		End If

		If Not ErroreLettura Then
			' Leggo il nome del server
			Try
				NomeServerLanleRix = RegistryKeyConnettore.GetValue(REGISTRY_VALUE_NomeServerLanleRix)
			Catch ex As Exception
				ErroreLettura = True
				NomeServerLanleRix = ""
			End Try
			' Leggo il nome del database
			Try
				NomeDataBaseLanleRix = RegistryKeyConnettore.GetValue(REGISTRY_VALUE_NomeDataBaseLanleRix)
			Catch ex As Exception
				ErroreLettura = True
				NomeDataBaseLanleRix = ""
			End Try
			' Leggo il timeout di connessione
			Try
				ConnectionTimeOut = CShort(RegistryKeyConnettore.GetValue(REGISTRY_VALUE_ConnectionTimeOut))
			Catch ex As Exception
				ErroreLettura = True
				ConnectionTimeOut = VALORE_MINIMO_CONNECTION_TIME_OUT
			End Try
			' Leggo la cultura di default
			Try
				CulturaDiDefault = New System.Globalization.CultureInfo(RegistryKeyConnettore.GetValue(REGISTRY_VALUE_DefaultCulture).ToString)
			Catch ex As Exception
				CulturaDiDefault = New System.Globalization.CultureInfo("en-US")
			End Try
			' Leggo il timeout delle query asincrone
			Try
				AsyncQueryTimeOut = CShort(RegistryKeyConnettore.GetValue(REGISTRY_VALUE_AsyncQueryTimeOut))
			Catch ex As Exception
				AsyncQueryTimeOut = VALORE_MINIMO_ASYNCQUERY_TIME_OUT
				ErroreLettura = True
			End Try
			' Leggo il timeout di attesa del thread
			Try
				SleepThreadTimeOut = CShort(RegistryKeyConnettore.GetValue(REGISTRY_VALUE_SleepThreadTimeOut))
			Catch ex As Exception
				SleepThreadTimeOut = VALORE_MINIMO_SLEEPTHREAD_TIME_OUT
				ErroreLettura = True
			End Try
			RegistryKeyConnettore.Close()
		End If

		' Restituisco TRUE (Positivo) o FALSE (Negativo) se sono riuscito a leggere tutto
		Return Not ErroreLettura
	End Function

	''' <summary>
	''' Funzione che conta i Connettori Open installati
	''' </summary>
	''' <returns>Il numero dei Connettori Open installati</returns>
	Public Function ContaConnettoriOpenInstallati() As Integer
		Dim Conteggio As Integer = 0
		Dim RegistryKeyOpen As Microsoft.Win32.RegistryKey = Nothing

		Try
			RegistryKeyOpen = Me.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_PARTIAL_PATH_GarbeVo_Connettori_DormeNix, False)
		Catch ex As Exception
		End Try

		' With no Open connectors key, the count is 0.
		If Not RegistryKeyOpen Is Nothing Then
			For Each NomeSottochiave As String In RegistryKeyOpen.GetSubKeyNames
				If IsConnectorInstalled(NomeSottochiave) Then
					Conteggio += 1
				End If
			Next
			RegistryKeyOpen.Close()
		End If

		Return Conteggio
	End Function

	''' <summary>
	''' Funzione che verifica se il Connettore della sottochiave indicata è installato
	''' </summary>
	''' <param name="NomeSottochiave">Il nome della sottochiave del Connettore</param>
	''' <returns>Booleana, TRUE se il Connettore ha un codice prodotto valido</returns>
	Public Function IsConnectorInstalled(NomeSottochiave As String) As Boolean
		Dim Installato As Boolean = True
		Dim RegistryKeyConnettore As Microsoft.Win32.RegistryKey = Nothing
		Dim ProductCode As String = ""
		Dim GUIDProdotto As Guid = GUID_NULLO

		Try
			' Each subkey is reopened by its full path under the Open connectors key.
			RegistryKeyConnettore = Me.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_PARTIAL_PATH_GarbeVo_Connettori_DormeNix & "\" & NomeSottochiave, False)
		Catch ex As Exception
		End Try

		If Not RegistryKeyConnettore Is Nothing Then
			Try
				' A missing product code makes New Guid fail on Nothing and a malformed one fails
				' to parse. Either way the connector counts as not installed.
				ProductCode = RegistryKeyConnettore.GetValue(REGISTRY_VALUE_OpenConnector_ProductCode)
				GUIDProdotto = New Guid(ProductCode)
			Catch ex As Exception
				GUIDProdotto = GUID_NULLO
			End Try
			RegistryKeyConnettore.Close()
		End If

		' A subkey counts as installed only when its product code parses to a Guid different from
		' GUID_NULLO.
		If GUIDProdotto <> GUID_NULLO Then
			Installato = True
		Else
			Installato = False
		End If

		Return Installato
	End Function

	''' <summary>
	''' Funzione che legge i parametri di un Connettore Open dalla chiave di LocalMachine della base dati di Windows
	''' </summary>
	''' <returns>Booleana, TRUE se l'esito è positivo, FALSE se l'esito è negativo
	''' </returns>
	Public Function INUTILE_LeggiChiaveLMGarbevoConnettoreOpen(GUIDConnettore As Guid, ByRef NomeConnettore As String, ByRef NomeServerLanleRix As String, ByRef NomeDataBaseLanleRix As String, ByRef ConnectionTimeOut As Int16, ByRef AsyncQueryTimeOut As Int16, ByRef SleepThreadTimeOut As Int16, ByRef CulturaDiDefault As System.Globalization.CultureInfo) As Boolean
		Dim RegistryKeyOpen As Microsoft.Win32.RegistryKey = Nothing
		Dim RegistryKeyConnettore As Microsoft.Win32.RegistryKey = Nothing
		Dim ErroreLettura As Boolean = False

		Try
			' Apro la chiave dei Connettori Open
			RegistryKeyOpen = Me.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_PARTIAL_PATH_GarbeVo_Connettori_DormeNix, False)
		Catch ex As Exception
			ErroreLettura = True
		End Try

		If RegistryKeyOpen Is Nothing Then
			ErroreLettura = True
		End If

		If Not ErroreLettura Then
			' Apro la sottochiave del Connettore
			Try
				RegistryKeyConnettore = RegistryKeyOpen.OpenSubKey(GUIDConnettore.ToString, False)
			Catch ex As Exception
				ErroreLettura = True
			End Try

			If Not ErroreLettura Then
				' Leggo il nome del Connettore
				Try
					NomeConnettore = RegistryKeyConnettore.GetValue(REGISTRY_VALUE_NomeConnettore)
				Catch ex As Exception
					ErroreLettura = True
					NomeConnettore = "LanleRix Open Connector"
				End Try
				' Leggo il GUID del Connettore
				Try
					GUIDConnettore = New Guid(RegistryKeyConnettore.GetValue(REGISTRY_VALUE_GUIDConnettore).ToString)
				Catch ex As Exception
					ErroreLettura = True
					GUIDConnettore = GUID_NULLO
				End Try
				' Leggo il nome del server
				Try
					NomeServerLanleRix = RegistryKeyConnettore.GetValue(REGISTRY_VALUE_NomeServerLanleRix)
				Catch ex As Exception
					ErroreLettura = True
					NomeServerLanleRix = ""
				End Try
				' Leggo il nome del database
				Try
					NomeDataBaseLanleRix = RegistryKeyConnettore.GetValue(REGISTRY_VALUE_NomeDataBaseLanleRix)
				Catch ex As Exception
					ErroreLettura = True
					NomeDataBaseLanleRix = ""
				End Try
				' Leggo il timeout di connessione
				Try
					ConnectionTimeOut = CShort(RegistryKeyConnettore.GetValue(REGISTRY_VALUE_ConnectionTimeOut))
				Catch ex As Exception
					ErroreLettura = True
					ConnectionTimeOut = VALORE_MINIMO_CONNECTION_TIME_OUT
				End Try
				' Leggo la cultura di default
				Try
					CulturaDiDefault = New System.Globalization.CultureInfo(RegistryKeyConnettore.GetValue(REGISTRY_VALUE_DefaultCulture).ToString)
				Catch ex As Exception
					CulturaDiDefault = New System.Globalization.CultureInfo("en-US")
				End Try
				' Leggo il timeout delle query asincrone
				Try
					AsyncQueryTimeOut = CShort(RegistryKeyConnettore.GetValue(REGISTRY_VALUE_AsyncQueryTimeOut))
				Catch ex As Exception
					AsyncQueryTimeOut = VALORE_MINIMO_ASYNCQUERY_TIME_OUT
					ErroreLettura = True
				End Try
				' Leggo il timeout di attesa del thread
				Try
					SleepThreadTimeOut = CShort(RegistryKeyConnettore.GetValue(REGISTRY_VALUE_SleepThreadTimeOut))
				Catch ex As Exception
					SleepThreadTimeOut = VALORE_MINIMO_SLEEPTHREAD_TIME_OUT
					ErroreLettura = True
				End Try
			End If
		End If

		' Restituisco TRUE (Positivo) o FALSE (Negativo) se sono riuscito a leggere tutto
		Return Not ErroreLettura
	End Function

	''' <summary>
	''' Funzione che legge il nome e il percorso di installazione dell'applicazione LanleRixNet dalla chiave di LocalMachine della base dati di Windows, e la versione installata
	''' </summary>
	''' <param name="VersioneConsole">Parametro in OUT - la versione della Console</param>
	''' <param name="PercorsoInstallazione">Parametro in OUT - il percorso di installazione dell'applicazione GarbeVo</param>
	''' <param name="PercorsoAggiornamenti">Parametro in OUT - il percorso da cui prelevare gli aggiornamenti automatici dei Connettori</param>
	''' <returns>Booleana, TRUE se l'esito è positivo, FALSE se l'esito è negativo
	''' </returns>
	Public Function LeggiChiaveLMSoftwareGarbeVoLanleRixNet(ByRef VersioneConsole As Version, ByRef PercorsoInstallazione As String, ByRef PercorsoAggiornamenti As String) As Boolean
		Dim RegObject As Microsoft.Win32.RegistryKey ' Usato come variable d'appoggio per verificare l'esistenza del percorso parziale
		Dim RegistryKeyLMLanleRixNet As Microsoft.Win32.RegistryKey
		Dim Val As Version
		Dim ErroreLettura As Boolean

		' Imposto la connessione alla chiave radice sul server dei dati di Config
		RegistryKeyLMLanleRixNet = Microsoft.Win32.Registry.LocalMachine
		Val = New Version(0, 0, 0)
		ErroreLettura = False

		Try
			' Apro la Root Key di GarbeVo
			RegObject = Me.ChiaveLocalMachineSoftware32Bit(False).OpenSubKey(REGISTRY_KEY_LM_GarbeVo)
		Catch ex As Exception
			ErroreLettura = True
		End Try

		If RegObject Is Nothing Then
			' Non è in GarbeVo
			' Posso tornare un valore vuoto
			ErroreLettura = False
		End If

		If Not ErroreLettura Then
			' Apro la sottochiave LanleRixNet
			Try
				RegistryKeyLMLanleRixNet = RegObject.OpenSubKey(REGISTRY_KEY_LM_GarbeVo_LanleRixNet)
			Catch ex As Exception
				ErroreLettura = True
			End Try
			If RegistryKeyLMLanleRixNet Is Nothing Then
				ErroreLettura = False
			End If


			If Not ErroreLettura Then
				' Leggo la versione del prodotto
				Try
					Val = New Version(RegistryKeyLMLanleRixNet.GetValue(REGISTRY_VALUE_ProductVersion).ToString)
				Catch ex As Exception
					ErroreLettura = True
					Val = New Version(0, 0, 0)
				End Try
				' Leggo la Home Directory
				Try
					PercorsoInstallazione = RegistryKeyLMLanleRixNet.GetValue(REGISTRY_VALUE_HomeDirectory)
				Catch ex As Exception
					ErroreLettura = True
					PercorsoInstallazione = ""
				End Try
				' Leggo il percorso degli aggiornamenti
				Try
					PercorsoAggiornamenti = RegistryKeyLMLanleRixNet.GetValue(REGISTRY_VALUE_PercorsoAggiornamenti)
				Catch ex As Exception
					ErroreLettura = True
					PercorsoAggiornamenti = ""
				End Try

			End If
		End If

		If Val.Build Mod 100 <> 0 Then
			VersioneConsole = New Version(Val.Major, Val.Minor, Val.Build \ 100, Val.Build Mod 100)
		Else
			VersioneConsole = New Version(Val.Major, Val.Minor, Val.Build \ 100)
		End If

		' Restituisco TRUE (Positivo) o FALSE (Negativo) se sono riuscito a leggere tutto
		Return Not ErroreLettura
	End Function

	''' <summary>
	''' Output carries only the ciphertext, not the key and IV, so it pairs with Decritta20 and the
	''' same Chiave/VettoreIV, not with Decritta. The key must be 16, 24 or 32 bytes and the IV 16
	''' bytes.
	''' </summary>
	Private Function Crittografa(Stringa As String, Chiave() As Byte, VettoreIV() As Byte) As String
		' Function to encript a string
		' based on the Rijndael algorithm

		Dim MS As MemoryStream
		Dim SZRMan As RijndaelManaged
		Dim CS As CryptoStream
		Dim ASCIIEnco As System.Text.ASCIIEncoding

		Crittografa = ""

		SZRMan = New RijndaelManaged
		ASCIIEnco = New System.Text.ASCIIEncoding

		SZRMan.Key = Chiave
		SZRMan.IV = VettoreIV

		MS = New MemoryStream
		' RijndaelManaged defaults to CBC with PKCS7 padding and 128-bit blocks, and the
		' decryptors use those same defaults.
		CS = New CryptoStream(MS, SZRMan.CreateEncryptor(Chiave, VettoreIV), CryptoStreamMode.Write)

		Dim Str(), strCrypt() As Byte
		Dim I As Long

		' ASCII encoding turns any non-ASCII character into '?', so such text does not come back
		' unchanged.
		Str = ASCIIEnco.GetBytes(CType(Stringa, Char()), 0, Len(Stringa))
		CS.Write(Str, 0, Str.Length)
		' Writes the final padded block. Without it the last block would be missing from the
		' stream read just below.
		CS.FlushFinalBlock()
		MS.Flush()
		strCrypt = MS.ToArray

		Crittografa = ""
		For I = 0 To strCrypt.Length - 1
			' Each byte becomes exactly two uppercase hex digits with a leading zero. The output
			' is therefore twice the ciphertext length, a multiple of 32 chars, in the form
			' Decritta20 parses back.
			Crittografa = Crittografa & Right("00" & Hex(strCrypt(I)), 2)
		Next

		CS.Close()
	End Function

	Private Function Decritta(StringaCrypt As String) As String
		' Function to decript a Crypted String
		' based on the Rijndael algorithm

		Dim StringaHex As String
		Dim MS As New MemoryStream
		Dim CS As CryptoStream
		Dim ASCIIEnco As New System.Text.ASCIIEncoding
		Dim I As Long
		Dim Letti As Integer
		Dim SZRMan As New RijndaelManaged
		Dim ChiaveDiDec(31) As Byte
		Dim VettoreIV(15) As Byte
		Dim Errore As Boolean
		Dim DesErrore As String

		Decritta = ""

		Errore = False
		DesErrore = ""

		' Empty or blank input returns "" without any message.
		If Trim(StringaCrypt) = "" Then
			Exit Function
		End If

		' Prima di tutto...
		' Estraggo la chiave dal file di Crypt:
		' la chiave e il vettore IV sono contenuti in gruppi di 32
		' e 16 byte rispettivamente nella prima parte del messaggio
		Dim ChiaveDiDecHEX(((Len(StringaCrypt) / 2) - 1)) As Byte
		' Token layout for this format: the last 16 bytes are the IV, the 32 before them are the
		' key, and everything in front of them is the ciphertext. The byte count minus 48 sizes
		' this buffer. Example: 160 hex chars give 80 bytes, so bytes 0..31 are ciphertext, 32..63
		' the key and 64..79 the IV.
		Dim CarattereDecrypted((((Len(StringaCrypt) / 2)) - 49)) As Byte

		For I = 0 To Len(StringaCrypt) - 1 Step 2
			' Each pair is read as a hex byte in the range 00..FF.
			StringaHex = "&H" & Mid(StringaCrypt, I + 1, 2)
			Try
				ChiaveDiDecHEX(I / 2) = Val(StringaHex)
			Catch ex As Exception
				Errore = True
				DesErrore = ex.Message
			End Try
		Next

		If Not Errore Then
			' Prendo la Chiave
			For I = 0 To 15 Step 1
				' Walks back from the end, so the IV is the last 16 bytes and keeps their order.
				' The next loop fills the key from bytes Length-48 to Length-17, also in order.
				VettoreIV(15 - I) = ChiaveDiDecHEX(ChiaveDiDecHEX.Length - (I + 1))
			Next I
			For I = 16 To 47 Step 1
				ChiaveDiDec(47 - I) = ChiaveDiDecHEX(ChiaveDiDecHEX.Length - (I + 1))
			Next I

			' Processo il resto
			Call MS.Write(ChiaveDiDecHEX, 0, ChiaveDiDecHEX.Length - 48)
			MS.Flush()
			MS.Position = 0

			SZRMan.Key = ChiaveDiDec
			SZRMan.IV = VettoreIV

			CS = New CryptoStream(MS, SZRMan.CreateDecryptor(ChiaveDiDec, VettoreIV), CryptoStreamMode.Read)

			' The requested count equals the ciphertext length, which is also this buffer's
			' length. Padded decryption never yields more bytes than it reads, and Letti is the
			' plaintext length after padding is removed.
			Letti = CS.Read(CarattereDecrypted, 0, MS.ToArray.Length)
			Decritta = ASCIIEnco.GetString(CarattereDecrypted, 0, Letti)
			CS.Close()
		Else
			' On a parse failure the user sees a modal message and the function returns "".
			MsgBox(My.Resources.Errore_riscontrato_durante_la_traduzione_del_token & " (v. 1.0). " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & DesErrore & ".", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
		End If

	End Function

	Public Function Decritta20(StringaCrypt As String, Chiave() As Byte, VettoreIV() As Byte) As String
		' Function to decript a Crypted String
		' based on the Rijndael algorithm

		Dim StringaHex As String
		Dim MS As New MemoryStream
		Dim CS As CryptoStream
		Dim ASCIIEnco As New System.Text.ASCIIEncoding
		Dim I As Long
		Dim Letti As Integer
		Dim SZRMan As New RijndaelManaged
		Dim Errore As Boolean
		Dim DesErrore As String

		Decritta20 = ""

		Errore = False
		DesErrore = ""

		If Trim(StringaCrypt) = "" Then
			Exit Function
		End If

		' Prima di tutto...
		' Estraggo la chiave dal file di Crypt
		Dim ChiaveDiDecHEX(((Len(StringaCrypt) / 2) - 1)) As Byte

		' Same hex parsing as in Decritta, but here every byte is ciphertext because the key and
		' IV come from the caller.
		For I = 0 To Len(StringaCrypt) - 1 Step 2
			StringaHex = "&H" & Mid(StringaCrypt, I + 1, 2)
			Try
				ChiaveDiDecHEX(I / 2) = Val(StringaHex)
			Catch ex As Exception
				Errore = True
				DesErrore = ex.Message
			End Try
		Next

		If Not Errore Then
			MS.Write(ChiaveDiDecHEX, 0, ChiaveDiDecHEX.Length)
			MS.Flush()
			MS.Position = 0

			SZRMan.Key = Chiave
			SZRMan.IV = VettoreIV

			CS = New CryptoStream(MS, SZRMan.CreateDecryptor(Chiave, VettoreIV), CryptoStreamMode.Read)

			' The bytes were already written into the MemoryStream, so this buffer can take the
			' plaintext. The plaintext is no longer than the ciphertext, so it fits.
			Letti = CS.Read(ChiaveDiDecHEX, 0, MS.ToArray.Length)
			Decritta20 = ASCIIEnco.GetString(ChiaveDiDecHEX, 0, Letti)
			CS.Close()
		Else
			MsgBox(My.Resources.Errore_riscontrato_durante_la_traduzione_del_token & " (v. 2.0). " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & DesErrore & ".", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
		End If

	End Function

End Class
