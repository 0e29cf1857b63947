' Provides read-only properties on OggettoMail that return a record's priority timings, coverage,
' support-group chain, three flag slots and audit fields, each alongside a WS_VP_ counterpart read
' from a separate set of backing fields. Every getter first calls CaricaDatiPostazione (or
' CaricaDatiPostazione_ValoriPrecedenti for WS_VP_ members) and then returns a private _internal
' field. Descriptions and other derived values come from a second-level loader that runs only when
' its boolean flag is still False. That loader receives the organisation key, the relevant SID
' fields and the output fields that the getter then returns. Several properties share one flag and
' one loader call, so reading any one of them fills its siblings too.
Imports System.Data.SqlTypes

Partial Friend Class OggettoMail

	''' <summary>
	''' Fills the priority data that WS_MinutiPrimaLavorazione and WS_MinutiChiusura also read.
	''' Whichever of the three is read first triggers the single CaricaDatiPriorità call, and later
	''' reads of the others return the cached fields without touching the database.
	''' </summary>
	Public ReadOnly Property WS_MinutiPrimaAssegnazione() As Short
		Get
			' Runs before the priority lookup so that WS_SIDContratto_internal and
			' WS_SIDPriorità_internal hold whatever the record load placed there when they are
			' passed on below; reversing the order would pass keys that have not been loaded yet.
			CaricaDatiPostazione()

			' The flag is shared with the other two minute properties, and nothing in this file
			' sets it back to False. Once set, the values stay cached for the life of the object.
			If WS_SWDatiPrioritàCaricati_internal = False Then
				' Set before the loader runs, not after. If CaricaDatiPriorità throws, later reads
				' skip the retry and return whatever is left in the backing fields.
				WS_SWDatiPrioritàCaricati_internal = True
				' One call supplies the description and all three minute values together. The
				' getter returns only WS_MinutiPrimaAssegnazione_internal, and the other outputs
				' stay cached for the sibling properties.
				CaricaDatiPriorità(GB_SIDOrganizzazione_internal, WS_SIDContratto_internal, WS_SIDPriorità_internal, WS_DescrizionePriorità_internal, WS_MinutiPrimaAssegnazione_internal, WS_MinutiPrimaLavorazione_internal, WS_MinutiChiusura_internal)
			End If
			Return WS_MinutiPrimaAssegnazione_internal
		End Get
	End Property
	''' <summary>
	''' Mirror of WS_MinutiPrimaAssegnazione over the WS_VP_ fields. It has its own flag, so loading
	''' the current values does not count as loading these, and the reverse is also true.
	''' </summary>
	Public ReadOnly Property WS_VP_MinutiPrimaAssegnazione() As Short
		Get
			' Loads the WS_VP_ copies of the record fields, including the contract and priority
			' keys that the call below uses. It does not touch the fields used by the non-WS_VP_
			' properties.
			CaricaDatiPostazione_ValoriPrecedenti()

			If WS_VP_SWDatiPrioritàCaricati_internal = False Then
				WS_VP_SWDatiPrioritàCaricati_internal = True
				' The organisation key is the same GB_SIDOrganizzazione_internal used for current
				' values, because no WS_VP_ organisation field exists. Only the contract and
				' priority keys differ between the two sets.
				CaricaDatiPriorità(GB_SIDOrganizzazione_internal, WS_VP_SIDContratto_internal, WS_VP_SIDPriorità_internal, WS_VP_DescrizionePriorità_internal, WS_VP_MinutiPrimaAssegnazione_internal, WS_VP_MinutiPrimaLavorazione_internal, WS_VP_MinutiChiusura_internal)
			End If
			Return WS_VP_MinutiPrimaAssegnazione_internal
		End Get
	End Property
	''' <summary>
	''' Shares flag and loader with WS_MinutiPrimaAssegnazione. The block below is repeated so that
	''' any of the three may be read first.
	''' </summary>
	Public ReadOnly Property WS_MinutiPrimaLavorazione() As Short
		Get
			CaricaDatiPostazione()

			If WS_SWDatiPrioritàCaricati_internal = False Then
				WS_SWDatiPrioritàCaricati_internal = True
				CaricaDatiPriorità(GB_SIDOrganizzazione_internal, WS_SIDContratto_internal, WS_SIDPriorità_internal, WS_DescrizionePriorità_internal, WS_MinutiPrimaAssegnazione_internal, WS_MinutiPrimaLavorazione_internal, WS_MinutiChiusura_internal)
			End If
			Return WS_MinutiPrimaLavorazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_MinutiPrimaLavorazione() As Short
		Get
			CaricaDatiPostazione_ValoriPrecedenti()

			If WS_VP_SWDatiPrioritàCaricati_internal = False Then
				WS_VP_SWDatiPrioritàCaricati_internal = True
				CaricaDatiPriorità(GB_SIDOrganizzazione_internal, WS_VP_SIDContratto_internal, WS_VP_SIDPriorità_internal, WS_VP_DescrizionePriorità_internal, WS_VP_MinutiPrimaAssegnazione_internal, WS_VP_MinutiPrimaLavorazione_internal, WS_VP_MinutiChiusura_internal)
			End If
			Return WS_VP_MinutiPrimaLavorazione_internal
		End Get
	End Property
	''' <summary>
	''' Same shared priority load as the two properties above, returning the third minute value it
	''' fills.
	''' </summary>
	Public ReadOnly Property WS_MinutiChiusura() As Short
		Get
			CaricaDatiPostazione()

			If WS_SWDatiPrioritàCaricati_internal = False Then
				WS_SWDatiPrioritàCaricati_internal = True
				CaricaDatiPriorità(GB_SIDOrganizzazione_internal, WS_SIDContratto_internal, WS_SIDPriorità_internal, WS_DescrizionePriorità_internal, WS_MinutiPrimaAssegnazione_internal, WS_MinutiPrimaLavorazione_internal, WS_MinutiChiusura_internal)
			End If
			Return WS_MinutiChiusura_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_MinutiChiusura() As Short
		Get
			CaricaDatiPostazione_ValoriPrecedenti()

			If WS_VP_SWDatiPrioritàCaricati_internal = False Then
				WS_VP_SWDatiPrioritàCaricati_internal = True
				CaricaDatiPriorità(GB_SIDOrganizzazione_internal, WS_VP_SIDContratto_internal, WS_VP_SIDPriorità_internal, WS_VP_DescrizionePriorità_internal, WS_VP_MinutiPrimaAssegnazione_internal, WS_VP_MinutiPrimaLavorazione_internal, WS_VP_MinutiChiusura_internal)
			End If
			Return WS_VP_MinutiChiusura_internal
		End Get
	End Property
	''' <summary>
	''' Returns the coverage key straight from the record load with no second lookup.
	''' WS_DescrizioneCopertura resolves it to text.
	''' </summary>
	Public ReadOnly Property WS_SIDCopertura() As SqlTypes.SqlGuid
		Get
			CaricaDatiPostazione()
			Return WS_SIDCopertura_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_SIDCopertura() As SqlTypes.SqlGuid
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			Return WS_VP_SIDCopertura_internal
		End Get
	End Property
	''' <summary>
	''' Coverage is looked up by contract plus coverage key. Both keys must be loaded first, which
	''' is why CaricaDatiPostazione precedes the flag check.
	''' </summary>
	Public ReadOnly Property WS_DescrizioneCopertura() As String
		Get
			CaricaDatiPostazione()
			If WS_SWDatiCoperturaCaricati_internal = False Then
				WS_SWDatiCoperturaCaricati_internal = True
				' Fills only WS_DescrizioneCopertura_internal. Its own flag is independent of the
				' priority flag, so reading coverage never triggers the priority query.
				CaricaDatiCopertura(GB_SIDOrganizzazione_internal, WS_SIDContratto_internal, WS_SIDCopertura_internal, WS_DescrizioneCopertura_internal)
			End If
			Return WS_DescrizioneCopertura_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_DescrizioneCopertura() As String
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			If WS_VP_SWDatiCoperturaCaricati_internal = False Then
				WS_VP_SWDatiCoperturaCaricati_internal = True
				' Uses the WS_VP_ contract and coverage keys with the shared organisation key. The
				' result is cached separately from the current description.
				CaricaDatiCopertura(GB_SIDOrganizzazione_internal, WS_VP_SIDContratto_internal, WS_VP_SIDCopertura_internal, WS_VP_DescrizioneCopertura_internal)
			End If
			Return WS_VP_DescrizioneCopertura_internal
		End Get
	End Property
	''' <summary>
	''' First level of a three-level support chain: type 1, then type 2 within type 1, then the
	''' group within both. The raw key comes from the record load only.
	''' </summary>
	Public ReadOnly Property WS_SIDTipoGruppoSupporto1() As SqlTypes.SqlGuid
		Get
			CaricaDatiPostazione()
			Return WS_SIDTipoGruppoSupporto1_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_SIDTipoGruppoSupporto1() As SqlTypes.SqlGuid
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			Return WS_VP_SIDTipoGruppoSupporto1_internal
		End Get
	End Property
	''' <summary>
	''' Type 1 is resolved from its own key alone, unlike the deeper levels, which also pass their
	''' parent keys.
	''' </summary>
	Public ReadOnly Property WS_DescrizioneTipoGruppoSupporto1() As String
		Get
			CaricaDatiPostazione()
			If WS_SwDatiTipoGruppoSupporto1Caricati_internal = False Then
				WS_SwDatiTipoGruppoSupporto1Caricati_internal = True
				CaricaDatiTipoGruppoSupporto1(GB_SIDOrganizzazione_internal, WS_SIDTipoGruppoSupporto1_internal, WS_DescrizioneTipoGruppoSupporto1_internal)
			End If
			Return WS_DescrizioneTipoGruppoSupporto1_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_DescrizioneTipoGruppoSupporto1() As String
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			If WS_VP_SwDatiTipoGruppoSupporto1Caricati_internal = False Then
				WS_VP_SwDatiTipoGruppoSupporto1Caricati_internal = True
				CaricaDatiTipoGruppoSupporto1(GB_SIDOrganizzazione_internal, WS_VP_SIDTipoGruppoSupporto1_internal, WS_VP_DescrizioneTipoGruppoSupporto1_internal)
			End If
			Return WS_VP_DescrizioneTipoGruppoSupporto1_internal
		End Get
	End Property
	Public ReadOnly Property WS_SIDTipoGruppoSupporto2() As SqlTypes.SqlGuid
		Get
			CaricaDatiPostazione()
			Return WS_SIDTipoGruppoSupporto2_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_SIDTipoGruppoSupporto2() As SqlTypes.SqlGuid
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			Return WS_VP_SIDTipoGruppoSupporto2_internal
		End Get
	End Property
	''' <summary>
	''' The type-2 description depends on the type-1 key as well as its own. A change to how type 1
	''' is stored therefore affects this lookup.
	''' </summary>
	Public ReadOnly Property WS_DescrizioneTipoGruppoSupporto2() As String
		Get
			CaricaDatiPostazione()
			If WS_SwDatiTipoGruppoSupporto2Caricati_internal = False Then
				WS_SwDatiTipoGruppoSupporto2Caricati_internal = True
				' Passes the type-1 key as a parent and the type-2 key as the item. Only
				' WS_DescrizioneTipoGruppoSupporto2_internal is returned, though the loader
				' receives all three fields.
				CaricaDatiTipoGruppoSupporto2(GB_SIDOrganizzazione_internal, WS_SIDTipoGruppoSupporto1_internal, WS_SIDTipoGruppoSupporto2_internal, WS_DescrizioneTipoGruppoSupporto2_internal)
			End If
			Return WS_DescrizioneTipoGruppoSupporto2_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_DescrizioneTipoGruppoSupporto2() As String
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			If WS_VP_SwDatiTipoGruppoSupporto2Caricati_internal = False Then
				WS_VP_SwDatiTipoGruppoSupporto2Caricati_internal = True
				CaricaDatiTipoGruppoSupporto2(GB_SIDOrganizzazione_internal, WS_VP_SIDTipoGruppoSupporto1_internal, WS_VP_SIDTipoGruppoSupporto2_internal, WS_VP_DescrizioneTipoGruppoSupporto2_internal)
			End If
			Return WS_VP_DescrizioneTipoGruppoSupporto2_internal
		End Get
	End Property
	''' <summary>
	''' Innermost level of the support chain. The raw key is returned without resolving either
	''' parent type.
	''' </summary>
	Public ReadOnly Property WS_SIDGruppoSupporto() As SqlTypes.SqlGuid
		Get
			CaricaDatiPostazione()
			Return WS_SIDGruppoSupporto_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_SIDGruppoSupporto() As SqlTypes.SqlGuid
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			Return WS_VP_SIDGruppoSupporto_internal
		End Get
	End Property
	''' <summary>
	''' WS_eMailGruppoSupporto and WS_TelefonoGruppoSupporto share this flag. One
	''' CaricaDatiGruppoSupporto call fills description, e-mail and phone together.
	''' </summary>
	Public ReadOnly Property WS_DescrizioneGruppoSupporto() As String
		Get
			CaricaDatiPostazione()
			If WS_SwDatiGruppoSupportoCaricati_internal = False Then
				WS_SwDatiGruppoSupportoCaricati_internal = True
				' Passes both parent type keys and the group key. The last three arguments are the
				' output fields for description, e-mail and telephone, which the three sibling
				' getters return.
				CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, WS_SIDTipoGruppoSupporto1_internal, WS_SIDTipoGruppoSupporto2_internal, WS_SIDGruppoSupporto_internal, WS_DescrizioneGruppoSupporto_internal, WS_eMailGruppoSupporto_internal, WS_TelefonoGruppoSupporto_internal)
			End If
			Return WS_DescrizioneGruppoSupporto_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_DescrizioneGruppoSupporto() As String
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			If WS_VP_SwDatiGruppoSupportoCaricati_internal = False Then
				WS_VP_SwDatiGruppoSupportoCaricati_internal = True
				CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, WS_VP_SIDTipoGruppoSupporto1_internal, WS_VP_SIDTipoGruppoSupporto2_internal, WS_VP_SIDGruppoSupporto_internal, WS_VP_DescrizioneGruppoSupporto_internal, WS_VP_eMailGruppoSupporto_internal, WS_VP_TelefonoGruppoSupporto_internal)
			End If
			Return WS_VP_DescrizioneGruppoSupporto_internal
		End Get
	End Property
	''' <summary>
	''' Returns the e-mail filled by the shared group load. It is correct whether this, the
	''' description or the telephone property is read first.
	''' </summary>
	Public ReadOnly Property WS_eMailGruppoSupporto() As String
		Get
			CaricaDatiPostazione()
			If WS_SwDatiGruppoSupportoCaricati_internal = False Then
				WS_SwDatiGruppoSupportoCaricati_internal = True
				CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, WS_SIDTipoGruppoSupporto1_internal, WS_SIDTipoGruppoSupporto2_internal, WS_SIDGruppoSupporto_internal, WS_DescrizioneGruppoSupporto_internal, WS_eMailGruppoSupporto_internal, WS_TelefonoGruppoSupporto_internal)
			End If
			Return WS_eMailGruppoSupporto_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_eMailGruppoSupporto() As String
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			If WS_VP_SwDatiGruppoSupportoCaricati_internal = False Then
				WS_VP_SwDatiGruppoSupportoCaricati_internal = True
				CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, WS_VP_SIDTipoGruppoSupporto1_internal, WS_VP_SIDTipoGruppoSupporto2_internal, WS_VP_SIDGruppoSupporto_internal, WS_VP_DescrizioneGruppoSupporto_internal, WS_VP_eMailGruppoSupporto_internal, WS_VP_TelefonoGruppoSupporto_internal)
			End If
			Return WS_VP_eMailGruppoSupporto_internal
		End Get
	End Property
	''' <summary>
	''' Third reader of the shared group load, which runs at most once for the current-value set.
	''' </summary>
	Public ReadOnly Property WS_TelefonoGruppoSupporto() As String
		Get
			CaricaDatiPostazione()
			If WS_SwDatiGruppoSupportoCaricati_internal = False Then
				WS_SwDatiGruppoSupportoCaricati_internal = True
				CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, WS_SIDTipoGruppoSupporto1_internal, WS_SIDTipoGruppoSupporto2_internal, WS_SIDGruppoSupporto_internal, WS_DescrizioneGruppoSupporto_internal, WS_eMailGruppoSupporto_internal, WS_TelefonoGruppoSupporto_internal)
			End If
			Return WS_TelefonoGruppoSupporto_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_TelefonoGruppoSupporto() As String
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			If WS_VP_SwDatiGruppoSupportoCaricati_internal = False Then
				WS_VP_SwDatiGruppoSupportoCaricati_internal = True
				CaricaDatiGruppoSupporto(GB_SIDOrganizzazione_internal, WS_VP_SIDTipoGruppoSupporto1_internal, WS_VP_SIDTipoGruppoSupporto2_internal, WS_VP_SIDGruppoSupporto_internal, WS_VP_DescrizioneGruppoSupporto_internal, WS_VP_eMailGruppoSupporto_internal, WS_VP_TelefonoGruppoSupporto_internal)
			End If
			Return WS_VP_TelefonoGruppoSupporto_internal
		End Get
	End Property
	''' <summary>
	''' Flag slots 1 to 3 each have a raw key, a note and a lazily loaded description. The key and
	''' note come straight from the record load, with no extra lookup.
	''' </summary>
	Public ReadOnly Property WS_SIDFlag1Postazione() As SqlTypes.SqlGuid
		Get
			CaricaDatiPostazione()
			Return WS_SIDFlag1Postazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_SIDFlag1Postazione() As SqlTypes.SqlGuid
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			Return WS_VP_SIDFlag1Postazione_internal
		End Get
	End Property
	''' <summary>
	''' Notes are plain text stored with the record, so no flag or secondary loader is involved.
	''' </summary>
	Public ReadOnly Property WS_NoteFlag1Postazione() As String
		Get
			CaricaDatiPostazione()
			Return WS_NoteFlag1Postazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_NoteFlag1Postazione() As String
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			Return WS_VP_NoteFlag1Postazione_internal
		End Get
	End Property
	''' <summary>
	''' Resolves the flag-1 key to a description through CaricaDatiFlag1Postazione. Slots 2 and 3
	''' use their own loaders and flags, so each slot is cached independently.
	''' </summary>
	Public ReadOnly Property WS_DescrizioneFlag1Postazione() As String
		Get
			CaricaDatiPostazione()
			If WS_SwDatiFlag1PostazioneCaricati_internal = False Then
				WS_SwDatiFlag1PostazioneCaricati_internal = True
				' Takes only the organisation and slot key. Unlike coverage and priority, the
				' contract key plays no part in the flag lookups.
				CaricaDatiFlag1Postazione(GB_SIDOrganizzazione_internal, WS_SIDFlag1Postazione_internal, WS_DescrizioneFlag1Postazione_internal)
			End If
			Return WS_DescrizioneFlag1Postazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_DescrizioneFlag1Postazione() As String
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			If WS_VP_SwDatiFlag1PostazioneCaricati_internal = False Then
				WS_VP_SwDatiFlag1PostazioneCaricati_internal = True
				CaricaDatiFlag1Postazione(GB_SIDOrganizzazione_internal, WS_VP_SIDFlag1Postazione_internal, WS_VP_DescrizioneFlag1Postazione_internal)
			End If
			Return WS_VP_DescrizioneFlag1Postazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_SIDFlag2Postazione() As SqlTypes.SqlGuid
		Get
			CaricaDatiPostazione()
			Return WS_SIDFlag2Postazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_SIDFlag2Postazione() As SqlTypes.SqlGuid
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			Return WS_VP_SIDFlag2Postazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_NoteFlag2Postazione() As String
		Get
			CaricaDatiPostazione()
			Return WS_NoteFlag2Postazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_NoteFlag2Postazione() As String
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			Return WS_VP_NoteFlag2Postazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_DescrizioneFlag2Postazione() As String
		Get
			CaricaDatiPostazione()
			If WS_SwDatiFlag2PostazioneCaricati_internal = False Then
				WS_SwDatiFlag2PostazioneCaricati_internal = True
				CaricaDatiFlag2Postazione(GB_SIDOrganizzazione_internal, WS_SIDFlag2Postazione_internal, WS_DescrizioneFlag2Postazione_internal)
			End If
			Return WS_DescrizioneFlag2Postazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_DescrizioneFlag2Postazione() As String
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			If WS_VP_SwDatiFlag2PostazioneCaricati_internal = False Then
				WS_VP_SwDatiFlag2PostazioneCaricati_internal = True
				CaricaDatiFlag2Postazione(GB_SIDOrganizzazione_internal, WS_VP_SIDFlag2Postazione_internal, WS_VP_DescrizioneFlag2Postazione_internal)
			End If
			Return WS_VP_DescrizioneFlag2Postazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_SIDFlag3Postazione() As SqlTypes.SqlGuid
		Get
			CaricaDatiPostazione()
			Return WS_SIDFlag3Postazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_SIDFlag3Postazione() As SqlTypes.SqlGuid
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			Return WS_VP_SIDFlag3Postazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_NoteFlag3Postazione() As String
		Get
			CaricaDatiPostazione()
			Return WS_NoteFlag3Postazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_NoteFlag3Postazione() As String
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			Return WS_VP_NoteFlag3Postazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_DescrizioneFlag3Postazione() As String
		Get
			CaricaDatiPostazione()
			If WS_SwDatiFlag3PostazioneCaricati_internal = False Then
				WS_SwDatiFlag3PostazioneCaricati_internal = True
				CaricaDatiFlag3Postazione(GB_SIDOrganizzazione_internal, WS_SIDFlag3Postazione_internal, WS_DescrizioneFlag3Postazione_internal)
			End If
			Return WS_DescrizioneFlag3Postazione_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_DescrizioneFlag3Postazione() As String
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			If WS_VP_SwDatiFlag3PostazioneCaricati_internal = False Then
				WS_VP_SwDatiFlag3PostazioneCaricati_internal = True
				CaricaDatiFlag3Postazione(GB_SIDOrganizzazione_internal, WS_VP_SIDFlag3Postazione_internal, WS_VP_DescrizioneFlag3Postazione_internal)
			End If
			Return WS_VP_DescrizioneFlag3Postazione_internal
		End Get
	End Property
	''' <summary>
	''' Raw operator login of the last change, as loaded with the record. The _Immagine64 and
	''' _Descrizione properties resolve it further.
	''' </summary>
	Public ReadOnly Property WS_LoginOperatoreModifica() As SqlTypes.SqlString
		Get
			CaricaDatiPostazione()
			Return WS_LoginOperatoreModifica_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_LoginOperatoreModifica() As SqlTypes.SqlString
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			Return WS_VP_LoginOperatoreModifica_internal
		End Get
	End Property
	''' <summary>
	''' Base64 image of the modifying operator, looked up by login. It is cached behind its own
	''' flag, separate from the operator description.
	''' </summary>
	Public ReadOnly Property WS_LoginOperatoreModifica_Immagine64() As String
		Get
			CaricaDatiPostazione()

			If WS_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = False Then
				WS_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True
				' Passes the public GB_SIDOrganizzazione and WS_LoginOperatoreModifica properties
				' rather than the _internal fields. That makes the WS_LoginOperatoreModifica
				' getter run CaricaDatiPostazione a second time before the login is read.
				CaricaImmagine64Operatore(GB_SIDOrganizzazione, WS_LoginOperatoreModifica, WS_LoginOperatoreModifica_Immagine64_internal)
			End If
			Return WS_LoginOperatoreModifica_Immagine64_internal
		End Get
	End Property

	''' <summary>
	''' Uses the WS_VP_ login property, so the image reflects the operator stored in the WS_VP_
	''' fields, not the current one.
	''' </summary>
	Public ReadOnly Property WS_VP_LoginOperatoreModifica_Immagine64() As String
		Get
			CaricaDatiPostazione_ValoriPrecedenti()

			If WS_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = False Then
				WS_VP_SwDatiLoginOperatoreModifica_Immagine64_Caricata_internal = True
				CaricaImmagine64Operatore(GB_SIDOrganizzazione, WS_VP_LoginOperatoreModifica, WS_VP_LoginOperatoreModifica_Immagine64_internal)
			End If
			Return WS_VP_LoginOperatoreModifica_Immagine64_internal
		End Get
	End Property
	''' <summary>
	''' Operator description, resolved from the same login as the image but through
	''' CaricaDescrizioneOperatore. It has its own cache flag.
	''' </summary>
	Public ReadOnly Property WS_LoginOperatoreModifica_Descrizione() As String
		Get
			CaricaDatiPostazione()

			If WS_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = False Then
				WS_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True
				' Goes through the WS_LoginOperatoreModifica property, which reloads record data
				' via CaricaDatiPostazione before the login is passed on.
				CaricaDescrizioneOperatore(GB_SIDOrganizzazione, WS_LoginOperatoreModifica, WS_LoginOperatoreModifica_Descrizione_internal)
			End If
			Return WS_LoginOperatoreModifica_Descrizione_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_LoginOperatoreModifica_Descrizione() As String
		Get
			CaricaDatiPostazione_ValoriPrecedenti()

			If WS_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = False Then
				WS_VP_SwDatiLoginOperatoreModifica_Descrizione_Caricata_internal = True
				CaricaDescrizioneOperatore(GB_SIDOrganizzazione, WS_VP_LoginOperatoreModifica, WS_VP_LoginOperatoreModifica_Descrizione_internal)
			End If
			Return WS_VP_LoginOperatoreModifica_Descrizione_internal
		End Get
	End Property
	''' <summary>
	''' Timestamp of the last change, returned as loaded. Being an SqlDateTime, it can carry a
	''' database null rather than a default date.
	''' </summary>
	Public ReadOnly Property WS_DataModifica() As SqlTypes.SqlDateTime
		Get
			CaricaDatiPostazione()
			Return WS_DataModifica_internal
		End Get
	End Property
	Public ReadOnly Property WS_VP_DataModifica() As SqlTypes.SqlDateTime
		Get
			CaricaDatiPostazione_ValoriPrecedenti()
			Return WS_VP_DataModifica_internal
		End Get
	End Property
	''' <summary>
	''' Creation login has no WS_VP_ counterpart here, and neither do its image, description or
	''' WS_DataCreazione.
	''' </summary>
	Public ReadOnly Property WS_LoginOperatoreCreazione() As SqlTypes.SqlString
		Get
			CaricaDatiPostazione()
			Return WS_LoginOperatoreCreazione_internal
		End Get
	End Property
	''' <summary>
	''' Resolves the creating operator's image through the same CaricaImmagine64Operatore used for
	''' the modifying operator. Its flag is separate, so the two images are cached independently.
	''' </summary>
	Public ReadOnly Property WS_LoginOperatoreCreazione_Immagine64() As String
		Get
			CaricaDatiPostazione()

			If WS_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal = False Then
				WS_SwDatiLoginOperatoreCreazione_Immagine64_Caricata_internal = True
				' Reads the login through the WS_LoginOperatoreCreazione property, which calls
				' CaricaDatiPostazione again before the value is passed to the loader.
				CaricaImmagine64Operatore(GB_SIDOrganizzazione, WS_LoginOperatoreCreazione, WS_LoginOperatoreCreazione_Immagine64_internal)
			End If
			Return WS_LoginOperatoreCreazione_Immagine64_internal
		End Get
	End Property

	''' <summary>
	''' Creating operator's description, loaded once behind its own flag through
	''' CaricaDescrizioneOperatore.
	''' </summary>
	Public ReadOnly Property WS_LoginOperatoreCreazione_Descrizione() As String
		Get
			CaricaDatiPostazione()

			If WS_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal = False Then
				WS_SwDatiLoginOperatoreCreazione_Descrizione_Caricata_internal = True
				CaricaDescrizioneOperatore(GB_SIDOrganizzazione, WS_LoginOperatoreCreazione, WS_LoginOperatoreCreazione_Descrizione_internal)
			End If
			Return WS_LoginOperatoreCreazione_Descrizione_internal
		End Get
	End Property
	''' <summary>
	''' Creation timestamp as loaded with the record, with no lazy secondary lookup.
	''' </summary>
	Public ReadOnly Property WS_DataCreazione() As SqlTypes.SqlDateTime
		Get
			CaricaDatiPostazione()
			Return WS_DataCreazione_internal
		End Get
	End Property
End Class
