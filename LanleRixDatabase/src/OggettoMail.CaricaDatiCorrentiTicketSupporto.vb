Partial Class OggettoMail
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico STC_SIDPOSTAZIONECONTATTO</summary>
	Private STC_SIDPostazioneContatto_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo STC_SIDPostazioneContatto </summary>
	'/// <summary>Indica se i dati del ticket sono già stati caricati</summary>
	Private ST_SwDatiTicketSupportoCaricati_internal As Boolean
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_AnnoRiferimento</summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_NumeroChiamata</summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDOggetto</summary>
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDOggetto </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_TipoOggetto</summary>
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_TipoOggetto </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_NomeContattoAlternativo</summary>
	Private ST_NomeContattoAlternativo_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_NomeContattoAlternativo </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_TelefonoContattoAlternativo</summary>
	Private ST_TelefonoContattoAlternativo_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_TelefonoContattoAlternativo </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_EmailContattoAlternativo</summary>
	Private ST_EmailContattoAlternativo_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_EmailContattoAlternativo </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_IndirizzoContattoAlternativo</summary>
	Private ST_IndirizzoContattoAlternativo_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_IndirizzoContattoAlternativo </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_NoteContattoAlternativo</summary>
	Private ST_NoteContattoAlternativo_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_NoteContattoAlternativo </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDFornitoreSupporto</summary>
	Private ST_SIDFornitoreSupporto_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDFornitoreSupporto </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDContratto</summary>
	Private ST_SIDContratto_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDContratto </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDPriorità</summary>
	Private ST_SIDPriorità_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDPriorità </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDCopertura</summary>
	Private ST_SIDCopertura_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDCopertura </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_CodiceChiamataEsterna</summary>
	Private ST_CodiceChiamataEsterna_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_CodiceChiamataEsterna </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_DataScadenzaAttività</summary>
	Private ST_DataScadenzaAttività_internal As SqlTypes.SqlDateTime
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_DataScadenzaAttività </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_PercentualeCompletamento</summary>
	Private ST_PercentualeCompletamento_internal As Byte
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_PercentualeCompletamento </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_LoginOperatoreApertura</summary>
	Private ST_LoginOperatoreApertura_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_DataApertura</summary>
	Private ST_DataApertura_internal As SqlTypes.SqlDateTime
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDTipoProblema1</summary>
	Private ST_SIDTipoProblema1_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDTipoProblema1 </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDTipoProblema2</summary>
	Private ST_SIDTipoProblema2_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDTipoProblema2 </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDTipoProblema3</summary>
	Private ST_SIDTipoProblema3_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDTipoProblema3 </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_TitoloProblema</summary>
	Private ST_TitoloProblema_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_TitoloProblema </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_NoteProblema</summary>
	Private ST_NoteProblema_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_NoteProblema </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDTipoGruppoSupporto1</summary>
	Private ST_SIDTipoGruppoSupporto1_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDTipoGruppoSupporto1 </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDTipoGruppoSupporto2</summary>
	Private ST_SIDTipoGruppoSupporto2_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDTipoGruppoSupporto2 </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDGruppoSupporto</summary>
	Private ST_SIDGruppoSupporto_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDGruppoSupporto </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_LoginOperatorePrimaAssegnazione</summary>
	Private ST_LoginOperatorePrimaAssegnazione_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_LoginOperatoreAssegnazioneCorrente</summary>
	Private ST_LoginOperatoreAssegnazioneCorrente_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_LoginOperatoreAssegnazioneCorrente </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_DataPrimaAssegnazione</summary>
	Private ST_DataPrimaAssegnazione_internal As SqlTypes.SqlDateTime
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_DataAssegnazioneCorrente</summary>
	Private ST_DataAssegnazioneCorrente_internal As SqlTypes.SqlDateTime
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_DataAssegnazioneCorrente </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_LoginOperatoreAssegnato</summary>
	Private ST_LoginOperatoreAssegnato_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_LoginOperatoreAssegnato </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_DataAnnullamento</summary>
	Private ST_DataAnnullamento_internal As SqlTypes.SqlDateTime
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_DataAnnullamento </summary>
	Private ST_VP_DataAnnullamento_internal As SqlTypes.SqlDateTime
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_LoginOperatoreAnnullamento</summary>
	Private ST_LoginOperatoreAnnullamento_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_LoginOperatoreAnnullamento </summary>
	Private ST_VP_LoginOperatoreAnnullamento_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_DataPrimaLavorazione</summary>
	Private ST_DataPrimaLavorazione_internal As SqlTypes.SqlDateTime
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_LoginOperatorePrimaLavorazione</summary>
	Private ST_LoginOperatorePrimaLavorazione_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_DataLavorazioneCorrente</summary>
	Private ST_DataLavorazioneCorrente_internal As SqlTypes.SqlDateTime
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_LoginOperatoreLavorazioneCorrente</summary>
	Private ST_LoginOperatoreLavorazioneCorrente_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_LoginOperatoreApprovazione</summary>
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_LoginOperatoreApprovazione </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_DataApprovazione</summary>
	Private ST_DataApprovazione_internal As SqlTypes.SqlDateTime
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_DataApprovazione </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_LoginOperatoreSospensione</summary>
	Private ST_LoginOperatoreSospensione_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_LoginOperatoreSospensione </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_DataSospensione</summary>
	Private ST_DataSospensione_internal As SqlTypes.SqlDateTime
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_DataSospensione </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDSospensione</summary>
	Private ST_SIDSospensione_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDSospensione </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_LoginOperatoreChiusura</summary>
	Private ST_LoginOperatoreChiusura_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_LoginOperatoreChiusura </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_DataChiusura</summary>
	Private ST_DataChiusura_internal As SqlTypes.SqlDateTime
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_DataChiusura </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_DataValutazione</summary>
	Private ST_DataValutazione_internal As SqlTypes.SqlDateTime
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_LoginOperatoreValutazione</summary>
	Private ST_LoginOperatoreValutazione_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_Valutazione</summary>
	Private ST_Valutazione_internal As Byte
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_NoteValutazione</summary>
	Private ST_NoteValutazione_internal As String
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDTipoSoluzione1</summary>
	Private ST_SIDTipoSoluzione1_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDTipoSoluzione1 </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDTipoSoluzione2</summary>
	Private ST_SIDTipoSoluzione2_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDTipoSoluzione2 </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDTipoSoluzione3</summary>
	Private ST_SIDTipoSoluzione3_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDTipoSoluzione3 </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_NoteSoluzione</summary>
	Private ST_NoteSoluzione_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_NoteSoluzione </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDFlag1</summary>
	Private ST_SIDFlag1_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDFlag1 </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_NoteFlag1</summary>
	Private ST_NoteFlag1_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_NoteFlag1 </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDFlag2</summary>
	Private ST_SIDFlag2_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDFlag2 </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_NoteFlag2</summary>
	Private ST_NoteFlag2_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_NoteFlag2 </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_SIDFlag3</summary>
	Private ST_SIDFlag3_internal As SqlTypes.SqlGuid
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_SIDFlag3 </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_NoteFlag3</summary>
	Private ST_NoteFlag3_internal As SqlTypes.SqlString
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_NoteFlag3 </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_LoginOperatoreModifica</summary>
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_LoginOperatoreModifica </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico ST_DataModifica</summary>
	'/// <summary>Rappresenta la variabile gemella per salvare il valore in fase di modifica del campo ST_DataModifica </summary>
	'/// <summary>Rappresenta la variabile di appoggio per il membro pubblico GB_SIDOrganizzazione</summary>



	'''' <summary>
	'''' Carica i dati correnti del ticket
	'''' </summary>
	'''' <remarks></remarks>
	Public Sub CaricaDatiCorrentiTicketSupporto()
		' The twins are filled only on the first call, because this Sub never clears the flag. A
		' second call leaves both the current values and the twins untouched. So edits made after
		' the first load are always compared against the values read at that moment.
		If ST_SwDatiTicketSupportoCaricati_internal = False Then

			' The flag is set before the read, not after. Any call back into this Sub while the
			' load is running returns at once instead of reading again. If LeggiValoriChiamata
			' throws, the flag is cleared again before the exception is passed on, so a later
			' call repeats the read.
			ST_SwDatiTicketSupportoCaricati_internal = True
			Try
			' The arguments are matched by position only. Long runs of them share a type (SqlGuid,
			' SqlString, SqlDateTime), so swapping two neighbours still compiles but stores a
			' value in the wrong field. Examples are the three SIDTipoProblema values, or a
			' Data/LoginOperatore pair whose order differs from group to group. Keep this list
			' aligned with the parameter order of LeggiValoriChiamata whenever a field is added or
			' removed.
			LeggiValoriChiamata(GB_SIDOrganizzazione_internal, ST_SIDTipoChiamata, ST_AnnoRiferimento_internal, ST_NumeroChiamata_internal, ST_TipoOggetto_internal, ST_SIDOggetto_internal, STC_SIDPostazioneContatto_internal, _
													ST_NomeContattoAlternativo_internal, ST_TelefonoContattoAlternativo_internal, ST_EmailContattoAlternativo_internal, ST_IndirizzoContattoAlternativo_internal, _
													ST_NoteContattoAlternativo_internal, ST_DataApertura_internal, ST_LoginOperatoreApertura_internal, ST_SIDTipoProblema1_internal, ST_SIDTipoProblema2_internal, ST_SIDTipoProblema3_internal, ST_TitoloProblema_internal, _
													ST_NoteProblema_internal, ST_SIDFornitoreSupporto_internal, ST_SIDContratto_internal, ST_SIDPriorità_internal, ST_SIDCopertura_internal, ST_CodiceChiamataEsterna_internal, ST_DataScadenzaAttività_internal, ST_PercentualeCompletamento_internal, ST_SIDTipoGruppoSupporto1_internal, ST_SIDTipoGruppoSupporto2_internal, ST_SIDGruppoSupporto_internal, _
													ST_DataPrimaAssegnazione_internal, ST_LoginOperatorePrimaAssegnazione_internal, ST_DataAssegnazioneCorrente_internal, ST_LoginOperatoreAssegnazioneCorrente_internal, ST_LoginOperatoreAssegnato_internal, ST_DataAnnullamento_internal, _
													ST_LoginOperatoreAnnullamento_internal, ST_DataPrimaLavorazione_internal, ST_LoginOperatorePrimaLavorazione_internal, ST_DataLavorazioneCorrente_internal, ST_LoginOperatoreLavorazioneCorrente_internal, ST_DataApprovazione_internal, _
													ST_LoginOperatoreApprovazione_internal, ST_DataSospensione_internal, ST_LoginOperatoreSospensione_internal, ST_SIDSospensione_internal, ST_DataChiusura_internal, ST_LoginOperatoreChiusura_internal, ST_DataValutazione_internal, _
													ST_LoginOperatoreValutazione_internal, ST_Valutazione_internal, ST_NoteValutazione_internal, ST_SIDTipoSoluzione1_internal, ST_SIDTipoSoluzione2_internal, ST_SIDTipoSoluzione3_internal, ST_NoteSoluzione_internal, _
													ST_SIDFlag1_internal, ST_NoteFlag1_internal, ST_SIDFlag2_internal, ST_NoteFlag2_internal, ST_SIDFlag3_internal, ST_NoteFlag3_internal, ST_LoginOperatoreModifica_internal, ST_DataModifica_internal)
			Catch
				ST_SwDatiTicketSupportoCaricati_internal = False
				Throw
			End Try

			' The twin copies must come after the read. If they ran first, every twin would hold
			' the default or previous value, and each field would look changed. The copies go
			' through the public properties, not the _internal fields, so each twin holds whatever
			' the property returns.
			ST_VP_TipoOggetto_internal = ST_TipoOggetto
			' The SqlTypes used here are structures, so each twin gets its own copy of the value,
			' including its Null state. Later changes to the main field do not alter the twin. A
			' field that goes from Null to a value, or back, still differs from its twin.
			ST_VP_SIDOggetto_internal = ST_SIDOggetto
			' This field has the STC prefix, not ST. The same prefix is used for the main field,
			' the twin and the argument passed to LeggiValoriChiamata, so keep it when renaming.
			STC_VP_SIDPostazioneContatto_internal = STC_SIDPostazioneContatto
			' Comparing a SqlString, SqlGuid or SqlDateTime twin with "=" gives SqlBoolean.Null
			' when either side is Null, not True or False. Any code that checks these pairs for
			' changes has to test IsNull first, or otherwise handle that third result.
			ST_VP_NomeContattoAlternativo_internal = ST_NomeContattoAlternativo
			ST_VP_TelefonoContattoAlternativo_internal = ST_TelefonoContattoAlternativo
			ST_VP_EmailContattoAlternativo_internal = ST_EmailContattoAlternativo
			ST_VP_IndirizzoContattoAlternativo_internal = ST_IndirizzoContattoAlternativo
			ST_VP_NoteContattoAlternativo_internal = ST_NoteContattoAlternativo
			ST_VP_SIDTipoProblema1_internal = ST_SIDTipoProblema1
			ST_VP_SIDTipoProblema2_internal = ST_SIDTipoProblema2
			ST_VP_SIDTipoProblema3_internal = ST_SIDTipoProblema3
			ST_VP_TitoloProblema_internal = ST_TitoloProblema
			ST_VP_NoteProblema_internal = ST_NoteProblema
			ST_VP_SIDFornitoreSupporto_internal = ST_SIDFornitoreSupporto
			ST_VP_SIDContratto_internal = ST_SIDContratto
			ST_VP_SIDPriorità_internal = ST_SIDPriorità
			ST_VP_SIDCopertura_internal = ST_SIDCopertura
			ST_VP_CodiceChiamataEsterna_internal = ST_CodiceChiamataEsterna
			ST_VP_DataScadenzaAttività_internal = ST_DataScadenzaAttività
			' ST_PercentualeCompletamento is a plain Byte, so it cannot hold Null and a missing
			' value reads as 0. Its range is 0 to 255, so nothing in the type itself limits it to
			' 100.
			ST_VP_PercentualeCompletamento_internal = ST_PercentualeCompletamento
			ST_VP_SIDTipoGruppoSupporto1_internal = ST_SIDTipoGruppoSupporto1
			ST_VP_SIDTipoGruppoSupporto2_internal = ST_SIDTipoGruppoSupporto2
			ST_VP_SIDGruppoSupporto_internal = ST_SIDGruppoSupporto
			' Only the current assignment has twins, for its date and login.
			' ST_DataPrimaAssegnazione and ST_LoginOperatorePrimaAssegnazione are loaded but never
			' copied, so they are not tracked for changes.
			ST_VP_DataAssegnazioneCorrente_internal = ST_DataAssegnazioneCorrente
			ST_VP_LoginOperatoreAssegnazioneCorrente_internal = ST_LoginOperatoreAssegnazioneCorrente
			' ST_LoginOperatoreAssegnato is tracked separately from
			' ST_LoginOperatoreAssegnazioneCorrente. Each has its own twin, and either one can
			' change without the other.
			ST_VP_LoginOperatoreAssegnato_internal = ST_LoginOperatoreAssegnato
			' Annulment, approval, suspension and closure each keep their date and login as a twin
			' pair. A change to either half of a pair shows up on its own.
			ST_VP_DataAnnullamento_internal = ST_DataAnnullamento
			ST_VP_LoginOperatoreAnnullamento_internal = ST_LoginOperatoreAnnullamento
			ST_VP_DataApprovazione_internal = ST_DataApprovazione
			ST_VP_LoginOperatoreApprovazione_internal = ST_LoginOperatoreApprovazione
			ST_VP_DataSospensione_internal = ST_DataSospensione
			ST_VP_LoginOperatoreSospensione_internal = ST_LoginOperatoreSospensione
			' The suspension has a third tracked value besides its date and login, namely
			' ST_SIDSospensione.
			ST_VP_SIDSospensione_internal = ST_SIDSospensione
			ST_VP_DataChiusura_internal = ST_DataChiusura
			ST_VP_LoginOperatoreChiusura_internal = ST_LoginOperatoreChiusura
			' The three solution type identifiers are copied one by one. The same applies to the
			' three problem types and the two support group types, so each slot is compared on its
			' own.
			ST_VP_SIDTipoSoluzione1_internal = ST_SIDTipoSoluzione1
			ST_VP_SIDTipoSoluzione2_internal = ST_SIDTipoSoluzione2
			ST_VP_SIDTipoSoluzione3_internal = ST_SIDTipoSoluzione3
			ST_VP_NoteSoluzione_internal = ST_NoteSoluzione
			' Each flag identifier and its note are separate twin pairs. A note can change while
			' the flag identifier stays the same.
			ST_VP_SIDFlag1_internal = ST_SIDFlag1
			ST_VP_NoteFlag1_internal = ST_NoteFlag1
			ST_VP_SIDFlag2_internal = ST_SIDFlag2
			ST_VP_NoteFlag2_internal = ST_NoteFlag2
			ST_VP_SIDFlag3_internal = ST_SIDFlag3
			ST_VP_NoteFlag3_internal = ST_NoteFlag3
			' The last modification login and date are also copied into twins. A comparison
			' between the current values and these twins shows whether they were changed after
			' loading.
			ST_VP_LoginOperatoreModifica_internal = ST_LoginOperatoreModifica
			ST_VP_DataModifica_internal = ST_DataModifica
		End If
	End Sub

End Class
