''' <summary>
''' Classe che si interfaccia con AD. Tipicamente andrà usata su qualche griglia.
''' </summary>
Public Class UserObject

	''' <summary>
	''' Fallback image text for ImmagineUtente. ClearAll and a failed image read in
	''' ParseMainXElement both turn it into bytes with StringToBinary, so the image field is never
	''' left without a value after either call.
	''' </summary>
	Private ImmagineUtentePredefinitaStringa_internal As String = "0x89504E470D0A1A0A0000000D4948445200000040000000400806000000AA6971DE0000000467414D410000B18F0BFC6105000000097048597300000EC300000EC301C76FA864000003DB49444154785EED9ACB2B7E411CC65F442E1BB141B1B161833F01B993CBC242FC032C4444243B0B94B2B471A75C220B292959D8100B166E25FF82728B989FF17BDE3A7366F09E99EFBC16E77CEADB2C9E99EF3CF3A4CE31E70D319F130480D1B7040160F42D4100187D4B100046DF120480312A5C5F5FB3FEFE7E565454C442A19050858585ACAFAF8F5D5E5E627674884A005B5B5B2C3939593AF477959898C8363636B0DA2ED603C8C9C9511E3292CACACA42177B580BE0E6E64679289DBAB8B840577AAC04F0D3E1EBEBEBD9F6F6367B7878C06CC61E1F1FD9CECE0E6B6A6A52AEE1652B042B01A80E505C5C0CF577CACACA943D6C40DE353B3B5B323E3535053572A6A7A7A53E99999950E9200D6073735332AD73F830F3F3F352BFD5D555A834900690949424982D292981A24F6565A5D0333E3E1E0A0D6401F01718A7515E54B8FB9E9F9F433187CC257F8B739A6C6C6C84624E7373B3D0BBBBBB1B8A3964011414140826F9638D8ABDBD3DA1777E7E3E1473C802701AE4F5F4F404C59CB7B737A93F15D602A0C656FF20008CC6B80DBEBCBC4031E7FDFD5DEA4F0559A7BCBC3CC1E0EEEE2E1473F6F7F785DEB9B9B950CC210BA0ABAB4B30C91F5D54B4B6B60ABD3B3A3AA0984316C0D9D99960921715EEBEC7C7C750CCA173F9495C5C9C60B4BABA1A8A3EFCDF67674F5E9490765B5A5A92CC2E2C2C40F5CEDADA9AD46F7676162A0DB4717E92919121995E5E5E861A39EBEBEB529FB4B434A8749007F0FAFA2A19E75557578719BFD3D0D0A0EC41F97619863C00CEE9E9A9F200BC5A5A5ABE1E6B1F1F1F98FD9F838303D6D6D6A65CC3EBE8E8083369B11200E7E4E44479109DB275788EB500C2A80EE4A5F85BA04DAC05303838A83C904EF5F4F4A02B3DE401F0DB1AD521288AF205280C69004343434AE3E1AAA9A9F9BAED55DDF1F32BB5999919565B5BAB5C1BAEDEDE5EACA0812C80AAAA2AA5615E3A2F2F8B8B8B2C363656D9AFB4B414B3CC2109A0A2A242697474741433F499989850F6F6F2A1E5278C03705F8686EBFEFE1E33CCE19FCE547B74767662863E4601A89EF529292950E9494D4D95F63B3C3C84AA8751006E33BC6C43BDA7F66AF705082FCA3FFBEF787E7E96F66D6F6F87EA1DED00DC26C6C7C7A1D867727252DA5F17AD95C3C3C3C2E631313150A247424282E0616060008A37B402706ECC8B7FC58D362B2B2B920F1D3CAFBABBBB23D99802B70FFECB14AF78763F3636266CEAE5A2831AF74F6A464646A0448EE700F845A773D3B9B93928D1875FB539BD94979743891CCF01B8EFFCAEAEAEA0449FDBDB5BC14B7A7A3A94C8F11C8073435E7F8DA99F20008CBE250800A36F0902C0E85B820030FA9620008CBEC5E70130F60FB3B622D4C2E2FB550000000049454E44AE426082"

	''' <summary>
	''' Every text backing field starts as an empty string, so the getters return "" rather than
	''' Nothing until a setter stores something else.
	''' </summary>
	Private Prefisso_internal As String = ""
	Private DescrizionePostazione_internal As String = ""
	Private Ruolo_internal As String = ""
	Private NomeUtente_internal As String = ""
	Private DominioWorkgroup_internal As String = ""
	Private ImmagineUtente_internal As Byte()
	Private ImmagineUtenteAzione_internal As ADImagePriority = ADImagePriority.DONT_IMPORT
	Private Telefono_internal As String = ""
	Private Telefono2_internal As String = ""
	Private TelefonoMobile_internal As String = ""
	Private TelefonoFax_internal As String = ""
	Private TelefonoAbitazione_internal As String = ""
	Private TelefonoAbitazione2_internal As String = ""
	Private EMail_internal As String = ""
	Private ManagerDescrizionePostazione_internal As String = ""
	Private ManagerNomeUtente_internal As String = ""
	Private ManagerDominioWorkgroup_internal As String = ""
	Private MatricolaAziendale_internal As String = ""
	Private Dipartimento_internal As String = ""
	Private NotePostazione_internal As String = ""
	''' <summary>
	''' This field has no XML attribute of its own and is not reset by ClearAll or
	''' ParseMainXElement. It lives only through its property and feeds ManagerCommonName and
	''' ManagerDescrizionePostazione.
	''' </summary>
	Private ManagerDistinguishedName_internal As String = ""

	''' <summary>
	''' Attribute names shared by MainXElement (writing) and ParseMainXElement (reading). Renaming
	''' one changes both sides, so an XElement built under the old name would then fail to parse
	''' that field. The e-mail attribute is spelled "eMail".
	''' </summary>
	Private ValueName_XML_Prefisso As String = "Prefisso"
	Private ValueName_XML_DescrizionePostazione As String = "DescrizionePostazione"
	Private ValueName_XML_Ruolo As String = "Ruolo"
	Private ValueName_XML_NomeUtente As String = "NomeUtente"
	Private ValueName_XML_DominioWorkgroup As String = "DominioWorkgroup"
	Private ValueName_XML_Telefono As String = "Telefono"
	Private ValueName_XML_Telefono2 As String = "Telefono2"
	Private ValueName_XML_TelefonoMobile As String = "TelefonoMobile"
	Private ValueName_XML_TelefonoFax As String = "TelefonoFax"
	Private ValueName_XML_TelefonoAbitazione As String = "TelefonoAbitazione"
	Private ValueName_XML_TelefonoAbitazione2 As String = "TelefonoAbitazione2"
	Private ValueName_XML_EMail As String = "eMail"
	Private ValueName_XML_ManagerDescrizionePostazione As String = "ManagerDescrizionePostazione"
	Private ValueName_XML_ManagerNomeUtente As String = "ManagerNomeUtente"
	Private ValueName_XML_ManagerDominioWorkgroup As String = "ManagerDominioWorkgroup"
	Private ValueName_XML_MatricolaAziendale As String = "MatricolaAziendale"
	Private ValueName_XML_Dipartimento As String = "Dipartimento"
	Private ValueName_XML_NotePostazione As String = "NotePostazione"
	Private ValueName_XML_ImmagineUtente As String = "ImmagineUtente"
	Private ValueName_XML_ImmagineUtenteAzione As String = "ImmagineUtenteAzione"

	''' <summary>
	''' Presence flags decide which attributes MainXElement emits. Each property setter sets its
	''' flag, and ParseMainXElement resets all of them and then sets one per attribute it actually
	''' found. A fresh object therefore produces an element with no attributes.
	''' </summary>
	Private IsPresent_XML_Prefisso As Boolean = False
	Private IsPresent_XML_DescrizionePostazione As Boolean = False
	Private IsPresent_XML_Ruolo As Boolean = False
	Private IsPresent_XML_NomeUtente As Boolean = False
	Private IsPresent_XML_DominioWorkgroup As Boolean = False
	Private IsPresent_XML_Telefono As Boolean = False
	Private IsPresent_XML_Telefono2 As Boolean = False
	Private IsPresent_XML_TelefonoMobile As Boolean = False
	Private IsPresent_XML_TelefonoFax As Boolean = False
	Private IsPresent_XML_TelefonoAbitazione As Boolean = False
	Private IsPresent_XML_TelefonoAbitazione2 As Boolean = False
	Private IsPresent_XML_EMail As Boolean = False
	Private IsPresent_XML_ManagerDescrizionePostazione As Boolean = False
	Private IsPresent_XML_ManagerNomeUtente As Boolean = False
	Private IsPresent_XML_ManagerDominioWorkgroup As Boolean = False
	Private IsPresent_XML_MatricolaAziendale As Boolean = False
	Private IsPresent_XML_Dipartimento As Boolean = False
	Private IsPresent_XML_NotePostazione As Boolean = False
	Private IsPresent_XML_ImmagineUtente As Boolean = False
	Private IsPresent_XML_ImmagineUtenteAzione As Boolean = False


	''' <summary>
	''' Running ClearAll here makes ImmagineUtente start as the fallback image instead of Nothing.
	''' </summary>
	Sub New()

		ClearAll()
	End Sub

	''' <summary>
	''' Resets the stored values but leaves the presence flags and the manager distinguished name as
	''' they are. A field that was set earlier is still emitted by MainXElement, now with an empty
	''' value.
	''' </summary>
	Public Sub ClearAll()
		Prefisso_internal = ""
		DescrizionePostazione_internal = ""
		Ruolo_internal = ""
		NomeUtente_internal = ""
		DominioWorkgroup_internal = ""
		Telefono_internal = ""
		Telefono2_internal = ""
		TelefonoMobile_internal = ""
		TelefonoFax_internal = ""
		TelefonoAbitazione_internal = ""
		TelefonoAbitazione2_internal = ""
		EMail_internal = ""
		ManagerDescrizionePostazione_internal = ""
		ManagerNomeUtente_internal = ""
		ManagerDominioWorkgroup_internal = ""
		MatricolaAziendale_internal = ""
		Dipartimento_internal = ""
		NotePostazione_internal = ""
		ImmagineUtente_internal = StringToBinary(ImmagineUtentePredefinitaStringa_internal)
		ImmagineUtenteAzione_internal = ADImagePriority.DONT_IMPORT
	End Sub

	''' <summary>
	''' Permette l'impostazione dell'oggetto PROPAGANDO i valori in un XElement
	''' </summary>
	Public ReadOnly Property MainXElement As System.Xml.Linq.XElement
		Get
			' Root element name is fixed. ParseMainXElement does not check it, so any element
			' carrying the right attributes can be read.
			Dim mainXEl As New System.Xml.Linq.XElement("MainXElement")

			' All twenty attributes are built before the presence checks. XAttribute rejects a
			' null value, so a text property set to Nothing makes this getter throw even when that
			' field is not flagged.
			Dim AttributoXML_Prefisso As New System.Xml.Linq.XAttribute(ValueName_XML_Prefisso, Prefisso)
			Dim AttributoXML_DescrizionePostazione As New System.Xml.Linq.XAttribute(ValueName_XML_DescrizionePostazione, DescrizionePostazione)
			Dim AttributoXML_Ruolo As New System.Xml.Linq.XAttribute(ValueName_XML_Ruolo, Ruolo)
			Dim AttributoXML_NomeUtente As New System.Xml.Linq.XAttribute(ValueName_XML_NomeUtente, NomeUtente)
			Dim AttributoXML_DominioWorkgroup As New System.Xml.Linq.XAttribute(ValueName_XML_DominioWorkgroup, DominioWorkgroup)
			Dim AttributoXML_Telefono As New System.Xml.Linq.XAttribute(ValueName_XML_Telefono, Telefono)
			Dim AttributoXML_Telefono2 As New System.Xml.Linq.XAttribute(ValueName_XML_Telefono2, Telefono2)
			Dim AttributoXML_TelefonoMobile As New System.Xml.Linq.XAttribute(ValueName_XML_TelefonoMobile, TelefonoMobile)
			Dim AttributoXML_TelefonoFax As New System.Xml.Linq.XAttribute(ValueName_XML_TelefonoFax, TelefonoFax)
			Dim AttributoXML_TelefonoAbitazione As New System.Xml.Linq.XAttribute(ValueName_XML_TelefonoAbitazione, TelefonoAbitazione)
			Dim AttributoXML_TelefonoAbitazione2 As New System.Xml.Linq.XAttribute(ValueName_XML_TelefonoAbitazione2, TelefonoAbitazione2)
			Dim AttributoXML_EMail As New System.Xml.Linq.XAttribute(ValueName_XML_EMail, eMail)
			' With no manager distinguished name, the value read from XML is written back
			' unchanged. Otherwise it is derived from the DN: "CN=Contabilita 1,OU=Uffici" gives
			' "Contabilita 1".
			Dim AttributoXML_ManagerDescrizionePostazione As New System.Xml.Linq.XAttribute(ValueName_XML_ManagerDescrizionePostazione, If(ManagerDistinguishedName_internal = "", ManagerDescrizionePostazione_internal, ManagerDescrizionePostazione))
			Dim AttributoXML_ManagerNomeUtente As New System.Xml.Linq.XAttribute(ValueName_XML_ManagerNomeUtente, ManagerNomeUtente)
			Dim AttributoXML_ManagerDominioWorkgroup As New System.Xml.Linq.XAttribute(ValueName_XML_ManagerDominioWorkgroup, ManagerDominioWorkgroup)
			Dim AttributoXML_MatricolaAziendale As New System.Xml.Linq.XAttribute(ValueName_XML_MatricolaAziendale, MatricolaAziendale)
			Dim AttributoXML_Dipartimento As New System.Xml.Linq.XAttribute(ValueName_XML_Dipartimento, Dipartimento)
			Dim AttributoXML_NotePostazione As New System.Xml.Linq.XAttribute(ValueName_XML_NotePostazione, NotePostazione)
			' Bytes are turned into text with BinaryToString, which is the counterpart of the
			' StringToBinary call ParseMainXElement uses on this attribute.
			Dim AttributoXML_ImmagineUtente As New System.Xml.Linq.XAttribute(ValueName_XML_ImmagineUtente, BinaryToString(ImmagineUtente))
			' The enum value is written as text, and ParseMainXElement reads it back with
			' Enum.Parse.
			Dim AttributoXML_ImmagineUtenteAzione As New System.Xml.Linq.XAttribute(ValueName_XML_ImmagineUtenteAzione, ImmagineUtenteAzione)


			' Attributes appear in the element in the order of these Add calls. Only flagged
			' fields are included, so the element holds just what was set or parsed.
			If IsPresent_XML_Prefisso = True THEN mainXEl.Add(AttributoXML_Prefisso)
			If IsPresent_XML_DescrizionePostazione = True THEN mainXEl.Add(AttributoXML_DescrizionePostazione)
			If IsPresent_XML_Ruolo = True THEN mainXEl.Add(AttributoXML_Ruolo)
			If IsPresent_XML_NomeUtente = True THEN mainXEl.Add(AttributoXML_NomeUtente)
			If IsPresent_XML_DominioWorkgroup = True THEN mainXEl.Add(AttributoXML_DominioWorkgroup)
			If IsPresent_XML_Telefono = True THEN mainXEl.Add(AttributoXML_Telefono)
			If IsPresent_XML_Telefono2 = True THEN mainXEl.Add(AttributoXML_Telefono2)
			If IsPresent_XML_TelefonoMobile = True THEN mainXEl.Add(AttributoXML_TelefonoMobile)
			If IsPresent_XML_TelefonoFax = True THEN mainXEl.Add(AttributoXML_TelefonoFax)
			If IsPresent_XML_TelefonoAbitazione = True THEN mainXEl.Add(AttributoXML_TelefonoAbitazione)
			If IsPresent_XML_TelefonoAbitazione2 = True THEN mainXEl.Add(AttributoXML_TelefonoAbitazione2)
			If IsPresent_XML_EMail = True THEN mainXEl.Add(AttributoXML_EMail)
			If IsPresent_XML_ManagerDescrizionePostazione = True THEN mainXEl.Add(AttributoXML_ManagerDescrizionePostazione)
			If IsPresent_XML_ManagerNomeUtente = True THEN mainXEl.Add(AttributoXML_ManagerNomeUtente)
			If IsPresent_XML_ManagerDominioWorkgroup = True THEN mainXEl.Add(AttributoXML_ManagerDominioWorkgroup)
			If IsPresent_XML_MatricolaAziendale = True THEN mainXEl.Add(AttributoXML_MatricolaAziendale)
			If IsPresent_XML_Dipartimento = True THEN mainXEl.Add(AttributoXML_Dipartimento)
			If IsPresent_XML_NotePostazione = True THEN mainXEl.Add(AttributoXML_NotePostazione)
			If IsPresent_XML_ImmagineUtente = True THEN mainXEl.Add(AttributoXML_ImmagineUtente)
			If IsPresent_XML_ImmagineUtenteAzione = True THEN mainXEl.Add(AttributoXML_ImmagineUtenteAzione)

			Return mainXEl
		End Get
	End Property
	''' <summary>
	''' Permette l'impostazione dell'oggetto LEGGENDO i valori con la stessa grafica usata per metterli nell'XElement
	''' </summary>
	Public Function ParseMainXElement(ByVal MainXElement As System.Xml.Linq.XElement) As Boolean
		' Collects failures across all fields. Each field is read in its own Try, so one missing
		' attribute does not stop the others from loading.
		Dim Errore As Boolean = False

		' Clearing every flag first discards whatever setters flagged before, so after parsing the
		' flags reflect only this element's attributes.
		IsPresent_XML_Prefisso = False
		IsPresent_XML_DescrizionePostazione = False
		IsPresent_XML_Ruolo = False
		IsPresent_XML_NomeUtente = False
		IsPresent_XML_DominioWorkgroup = False
		IsPresent_XML_Telefono = False
		IsPresent_XML_Telefono2 = False
		IsPresent_XML_TelefonoMobile = False
		IsPresent_XML_TelefonoFax = False
		IsPresent_XML_TelefonoAbitazione = False
		IsPresent_XML_TelefonoAbitazione2 = False
		IsPresent_XML_EMail = False
		IsPresent_XML_ManagerDescrizionePostazione = False
		IsPresent_XML_ManagerNomeUtente = False
		IsPresent_XML_ManagerDominioWorkgroup = False
		IsPresent_XML_MatricolaAziendale = False
		IsPresent_XML_Dipartimento = False
		IsPresent_XML_NotePostazione = False
		IsPresent_XML_ImmagineUtente = False
		IsPresent_XML_ImmagineUtenteAzione = False

		Try
			' A missing attribute makes Attribute return Nothing, and reading Value then throws.
			' The Catch resets the field to "" and leaves its flag False. If the element passed in
			' is Nothing, every block fails this way and the function returns False.
			Prefisso_internal = MainXElement.Attribute(ValueName_XML_Prefisso).Value
			IsPresent_XML_Prefisso = True
		Catch ex As Exception
			Errore = True
			Prefisso_internal = ""
		End Try
		Try
			DescrizionePostazione_internal = MainXElement.Attribute(ValueName_XML_DescrizionePostazione).Value
			IsPresent_XML_DescrizionePostazione = True
		Catch ex As Exception
			Errore = True
			DescrizionePostazione_internal = ""
		End Try
		Try
			Ruolo_internal = MainXElement.Attribute(ValueName_XML_Ruolo).Value
			IsPresent_XML_Ruolo = True
		Catch ex As Exception
			Errore = True
			Ruolo_internal = ""
		End Try
		Try
			NomeUtente_internal = MainXElement.Attribute(ValueName_XML_NomeUtente).Value
			IsPresent_XML_NomeUtente = True
		Catch ex As Exception
			Errore = True
			NomeUtente_internal = ""
		End Try
		Try
			DominioWorkgroup_internal = MainXElement.Attribute(ValueName_XML_DominioWorkgroup).Value
			IsPresent_XML_DominioWorkgroup = True
		Catch ex As Exception
			Errore = True
			DominioWorkgroup_internal = ""
		End Try
		Try
			Telefono_internal = MainXElement.Attribute(ValueName_XML_Telefono).Value
			IsPresent_XML_Telefono = True
		Catch ex As Exception
			Errore = True
			Telefono_internal = ""
		End Try
		Try
			Telefono2_internal = MainXElement.Attribute(ValueName_XML_Telefono2).Value
			IsPresent_XML_Telefono2 = True
		Catch ex As Exception
			Errore = True
			Telefono2_internal = ""
		End Try
		Try
			TelefonoMobile_internal = MainXElement.Attribute(ValueName_XML_TelefonoMobile).Value
			IsPresent_XML_TelefonoMobile = True
		Catch ex As Exception
			Errore = True
			TelefonoMobile_internal = ""
		End Try
		Try
			TelefonoFax_internal = MainXElement.Attribute(ValueName_XML_TelefonoFax).Value
			IsPresent_XML_TelefonoFax = True
		Catch ex As Exception
			Errore = True
			TelefonoFax_internal = ""
		End Try
		Try
			TelefonoAbitazione_internal = MainXElement.Attribute(ValueName_XML_TelefonoAbitazione).Value
			IsPresent_XML_TelefonoAbitazione = True
		Catch ex As Exception
			Errore = True
			TelefonoAbitazione_internal = ""
		End Try
		Try
			TelefonoAbitazione2_internal = MainXElement.Attribute(ValueName_XML_TelefonoAbitazione2).Value
			IsPresent_XML_TelefonoAbitazione2 = True
		Catch ex As Exception
			Errore = True
			TelefonoAbitazione2_internal = ""
		End Try
		Try
			EMail_internal = MainXElement.Attribute(ValueName_XML_EMail).Value
			IsPresent_XML_EMail = True
		Catch ex As Exception
			Errore = True
			EMail_internal = ""
		End Try
		Try
			' Only the stored value is updated. If a manager distinguished name is already set,
			' MainXElement and the ManagerDescrizionePostazione property keep deriving the value
			' from the DN instead.
			ManagerDescrizionePostazione_internal = MainXElement.Attribute(ValueName_XML_ManagerDescrizionePostazione).Value
			IsPresent_XML_ManagerDescrizionePostazione = True
		Catch ex As Exception
			Errore = True
			ManagerDescrizionePostazione_internal = ""
		End Try
		Try
			ManagerNomeUtente_internal = MainXElement.Attribute(ValueName_XML_ManagerNomeUtente).Value
			IsPresent_XML_ManagerNomeUtente = True
		Catch ex As Exception
			Errore = True
			ManagerNomeUtente_internal = ""
		End Try
		Try
			ManagerDominioWorkgroup_internal = MainXElement.Attribute(ValueName_XML_ManagerDominioWorkgroup).Value
			IsPresent_XML_ManagerDominioWorkgroup = True
		Catch ex As Exception
			Errore = True
			ManagerDominioWorkgroup_internal = ""
		End Try
		Try
			MatricolaAziendale_internal = MainXElement.Attribute(ValueName_XML_MatricolaAziendale).Value
			IsPresent_XML_MatricolaAziendale = True
		Catch ex As Exception
			Errore = True
			MatricolaAziendale_internal = ""
		End Try
		Try
			Dipartimento_internal = MainXElement.Attribute(ValueName_XML_Dipartimento).Value
			IsPresent_XML_Dipartimento = True
		Catch ex As Exception
			Errore = True
			Dipartimento_internal = ""
		End Try
		Try
			NotePostazione_internal = MainXElement.Attribute(ValueName_XML_NotePostazione).Value
			IsPresent_XML_NotePostazione = True
		Catch ex As Exception
			Errore = True
			NotePostazione_internal = ""
		End Try
		Try
			' Both a missing attribute and a StringToBinary failure land in the Catch and restore
			' the fallback image.
			ImmagineUtente_internal = StringToBinary(MainXElement.Attribute(ValueName_XML_ImmagineUtente).Value)
			IsPresent_XML_ImmagineUtente = True
		Catch ex As Exception
			Errore = True
			ImmagineUtente_internal = StringToBinary(ImmagineUtentePredefinitaStringa_internal)
		End Try
		Try
			' Text that is neither a member name nor numeric throws and falls back to DONT_IMPORT.
			' Any integer is accepted, even one not defined in ADImagePriority.
			ImmagineUtenteAzione_internal = CType([Enum].Parse(GetType(ADImagePriority), MainXElement.Attribute(ValueName_XML_ImmagineUtenteAzione).Value), ADImagePriority)
			IsPresent_XML_ImmagineUtenteAzione = True
		Catch ex As Exception
			Errore = True
			ImmagineUtenteAzione_internal = ADImagePriority.DONT_IMPORT
		End Try
		' Runs after both image fields are read. An image read alongside DEFAULT_VALUE or
		' DONT_IMPORT, or alongside a missing action that fell back to DONT_IMPORT, is kept in
		' memory but will not be emitted again by MainXElement.
		If ImmagineUtenteAzione_internal = ADImagePriority.DEFAULT_VALUE Or ImmagineUtenteAzione_internal = ADImagePriority.DONT_IMPORT THEN IsPresent_XML_ImmagineUtente = False

		' True only when all twenty attributes were present and parsed. A False result still
		' leaves every readable field loaded.
		Return Not Errore
	End Function


	''' <summary>
	''' Every setter stores the value and flags the field, so assigning an empty string still
	''' produces an attribute with an empty value in MainXElement.
	''' </summary>
	Public Property Prefisso As String
		Get
			Return Prefisso_internal
		End Get
		Set(value As String)
			Prefisso_internal = value
			IsPresent_XML_Prefisso = True
		End Set
	End Property

	''' <summary>
	''' Corrisponde al displayName di AD. Con DescrizionePostazione vado qui sotto (ipotizzando di avere l'utente Mario Rossi
	''' che occupa la postazione Contabilità 1)
	''' .displayName ("Mario Rossi - Contabilità 1") - DescrizionePostazione ("Contabilità 1")
	''' </summary>
	Public Property DescrizionePostazione As String
		Get
			Return DescrizionePostazione_internal
		End Get
		Set(value As String)
			DescrizionePostazione_internal = value
			IsPresent_XML_DescrizionePostazione = True
		End Set
	End Property
	Public Property Ruolo As String
		Get
			Return Ruolo_internal
		End Get
		Set(value As String)
			Ruolo_internal = value
			IsPresent_XML_Ruolo = True
		End Set
	End Property
	Public Property NomeUtente As String
		Get
			Return NomeUtente_internal
		End Get
		Set(value As String)
			NomeUtente_internal = value
			IsPresent_XML_NomeUtente = True
		End Set
	End Property
	Public Property DominioWorkgroup As String
		Get
			Return DominioWorkgroup_internal
		End Get
		Set(value As String)
			DominioWorkgroup_internal = value
			IsPresent_XML_DominioWorkgroup = True
		End Set
	End Property
	Public Property Telefono As String
		Get
			Return Telefono_internal
		End Get
		Set(value As String)
			Telefono_internal = value
			IsPresent_XML_Telefono = True
		End Set
	End Property
	Public Property Telefono2 As String
		Get
			Return Telefono2_internal
		End Get
		Set(value As String)
			Telefono2_internal = value
			IsPresent_XML_Telefono2 = True
		End Set
	End Property
	Public Property TelefonoMobile As String
		Get
			Return TelefonoMobile_internal
		End Get
		Set(value As String)
			TelefonoMobile_internal = value
			IsPresent_XML_TelefonoMobile = True
		End Set
	End Property
	Public Property TelefonoFax As String
		Get
			Return TelefonoFax_internal
		End Get
		Set(value As String)
			TelefonoFax_internal = value
			IsPresent_XML_TelefonoFax = True
		End Set
	End Property
	Public Property TelefonoAbitazione As String
		Get
			Return TelefonoAbitazione_internal
		End Get
		Set(value As String)
			TelefonoAbitazione_internal = value
			IsPresent_XML_TelefonoAbitazione = True
		End Set
	End Property
	Public Property TelefonoAbitazione2 As String
		Get
			Return TelefonoAbitazione2_internal
		End Get
		Set(value As String)
			TelefonoAbitazione2_internal = value
			IsPresent_XML_TelefonoAbitazione2 = True
		End Set
	End Property
	Public Property eMail As String
		Get
			Return EMail_internal
		End Get
		Set(value As String)
			EMail_internal = value
			IsPresent_XML_EMail = True
		End Set
	End Property

	''' <summary>
	''' Setting the DN flags the ManagerDescrizionePostazione attribute, because MainXElement
	''' derives that attribute's value from the DN whenever the DN is not empty. Storing Nothing
	''' here makes ManagerCommonName throw on Trim.
	''' </summary>
	Public Property ManagerDistinguishedName As String
		Get
			Return ManagerDistinguishedName_internal
		End Get
		Set(value As String)
			ManagerDistinguishedName_internal = value
			IsPresent_XML_ManagerDescrizionePostazione = True
		End Set
	End Property
	''' <summary>
	''' Calcola il ManagerCommonName a partire dal ManagerDistinguishedName
	''' </summary>
	Public ReadOnly Property ManagerCommonName As String
		Get
			Dim Valore As String = ""
			' A DN made only of spaces counts as empty and yields "". Trim is used only for this
			' test, so any leading spaces stay in the result.
			If ManagerDistinguishedName_internal.Trim = "" Then Return ""

			' Copies characters up to, but not including, the first comma. Without a comma the
			' whole DN is returned: "CN=Contabilita 1,OU=Uffici,DC=esempio" gives "CN=Contabilita
			' 1".
			For i As Integer = 1 To Len(ManagerDistinguishedName_internal)
				If Mid(ManagerDistinguishedName_internal, i, 1) = "," Then
					Exit For
				Else
					Valore += Mid(ManagerDistinguishedName_internal, i, 1)
				End If
			Next
			Return Valore
		End Get
	End Property
	''' <summary>
	''' Calcola il ManagerDescrizionePostazione a partire dal ManagerDistinguishedName
	''' </summary>
	Public ReadOnly Property ManagerDescrizionePostazione As String
		Get
			' Takes the common name, finds its first "=" and returns the trimmed text after it.
			' With no "=" the result is "".
			Dim Valore As String = ""
			For i As Integer = 1 To Len(ManagerCommonName)
				If Mid(ManagerCommonName, i, 1) = "=" Then
					' For "CN=Contabilita 1" (16 characters) the "=" is at position 3, so the
					' rightmost 13 characters are kept: "Contabilita 1".
					Valore = Trim(Right(ManagerCommonName, Len(ManagerCommonName) - i))
					Exit For
				End If
			Next
			Return Valore
		End Get
	End Property

	Public Property ManagerNomeUtente As String
		Get
			Return ManagerNomeUtente_internal
		End Get
		Set(value As String)
			ManagerNomeUtente_internal = value
			IsPresent_XML_ManagerNomeUtente = True
		End Set
	End Property
	Public Property ManagerDominioWorkgroup As String
		Get
			Return ManagerDominioWorkgroup_internal
		End Get
		Set(value As String)
			ManagerDominioWorkgroup_internal = value
			IsPresent_XML_ManagerDominioWorkgroup = True
		End Set
	End Property

	Public Property MatricolaAziendale As String
		Get
			Return MatricolaAziendale_internal
		End Get
		Set(value As String)
			MatricolaAziendale_internal = value
			IsPresent_XML_MatricolaAziendale = True
		End Set
	End Property
	Public Property Dipartimento As String
		Get
			Return Dipartimento_internal
		End Get
		Set(value As String)
			Dipartimento_internal = value
			IsPresent_XML_Dipartimento = True
		End Set
	End Property
	Public Property NotePostazione As String
		Get
			Return NotePostazione_internal
		End Get
		Set(value As String)
			NotePostazione_internal = value
			IsPresent_XML_NotePostazione = True
		End Set
	End Property

	''' <summary>
	''' The image is returned as stored. The setter flags it for output even when
	''' ImmagineUtenteAzione is DONT_IMPORT, since only ParseMainXElement clears this flag based on
	''' the action.
	''' </summary>
	Public Property ImmagineUtente As Byte()
		Get
			Return ImmagineUtente_internal
		End Get
		Set(value As Byte())
			ImmagineUtente_internal = value
			IsPresent_XML_ImmagineUtente = True
		End Set
	End Property
	''' <summary>
	''' Setting the action flags only the action attribute. Whether the image itself is emitted
	''' still depends on the image flag.
	''' </summary>
	Public Property ImmagineUtenteAzione As ADImagePriority
		Get
			Return ImmagineUtenteAzione_internal
		End Get
		Set(value As ADImagePriority)
			ImmagineUtenteAzione_internal = value
			IsPresent_XML_ImmagineUtenteAzione = True
		End Set
	End Property

End Class
