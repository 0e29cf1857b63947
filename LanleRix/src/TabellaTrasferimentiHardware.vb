Imports Microsoft.Win32

Public Class TabellaTrasferimentiHardware
	Private VersioneDatabaseInterno As Version
	Private ListaColonneInterno As New List(Of ColonnaTabellaTrasferimentiHardware)
	Private SortedListOrdiniColonna As New SortedList(Of Integer, String)
	Private SortedListNomiColonna As New SortedList(Of String, Integer)

	''' <summary>
	''' Inizializza una nuova tabella storica hardware.
	''' </summary>
	''' <param name="VersioneDatabase">Versione del database a cui "collegare" la tabella</param>
	Public Sub New(ByVal VersioneDatabase As Version)
		VersioneDatabaseInterno = VersioneDatabase
		'Dimensiono le liste delle colonne
		For Ciclo As IndiceColonnaTabellaTrasferimentiHardware = PRIMA_COLONNA To ULTIMA_COLONNA
			' Position in this list is used as the column index everywhere below, so columns
			' are added in index order and lookups by index expect PRIMA_COLONNA to land on
			' position 0.
			ListaColonneInterno.Add(New ColonnaTabellaTrasferimentiHardware(Ciclo, VersioneDatabase))
		Next
		LeggiChiaveMostraColonne("")
		' Order is read after visibility because only the visibility read creates the Tabelle
		' and TabellaTrasferimentiHardware keys, and the order read opens them without
		' creating them.
		LeggiChiaveOrdineColonne("")
	End Sub

	Public ReadOnly Property PRIMA_COLONNA() As IndiceColonnaTabellaTrasferimentiHardware
		Get
			Return IndiceColonnaTabellaTrasferimentiHardware.DESCRIZIONE_ORGANIZZAZIONE
		End Get
	End Property

	Public ReadOnly Property ULTIMA_COLONNA() As IndiceColonnaTabellaTrasferimentiHardware
		Get
			Return IndiceColonnaTabellaTrasferimentiHardware.DATA_MODIFICA
		End Get
	End Property

#Region "Lettura viste dal Registry"

	''' <summary>
	''' Ritorna True se il layout fornito è presente tra quelli salvati nell'albero del Registry
	''' </summary>
	''' <param name="NomeLayout">Nome del layout</param>
	''' <returns>True se il layout fornito è presente nell'albero del Registry</returns>
	Public Function LayoutGiàPresente(ByVal NomeLayout As String) As Boolean
		Dim Esito As Boolean = False
		' The name is not trimmed here, while the save methods trim it. An empty name tests
		' for the Layouts key itself.
		Dim ChiaveLayout As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaTrasferimentiHardware\Layouts\" & NomeLayout, False)
		If ChiaveLayout IsNot Nothing Then Esito = True : ChiaveLayout.Close()
		Return Esito
	End Function

	''' <summary>
	''' Memorizza lo "stato" corrente relativo alla visibilità delle colonne
	''' </summary>
	Public Sub ScriviChiaveMostraColonne(ByVal NomeLayout As String)
		NomeLayout = Trim(NomeLayout)
		' The application branch under HKEY_CURRENT_USER must already exist; it is opened, not
		' created, so a missing branch fails on the next line.
		Dim RegSoftware As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
		Dim RegTabelle As RegistryKey = RegSoftware.OpenSubKey("Tabelle", True)
		If RegTabelle Is Nothing Then RegTabelle = RegSoftware.CreateSubKey("Tabelle")
		Dim RegTabella As RegistryKey = RegTabelle.OpenSubKey("TabellaTrasferimentiHardware", True)
		If RegTabella Is Nothing Then RegTabella = RegTabelle.CreateSubKey("TabellaTrasferimentiHardware")
		If RegTabella IsNot Nothing Then
			Dim RegMostraColonne As RegistryKey
			If Trim(NomeLayout) <> "" Then
				Try
					' Errors are ignored, including a missing key, so the first save of a
					' layout still goes ahead.
					RegTabella.DeleteSubKey("Layouts\" & NomeLayout)
				Catch ex As Exception
				End Try
				RegMostraColonne = RegTabella.CreateSubKey("Layouts\" & NomeLayout & "\MostraColonne")
			Else
				Try
					RegTabella.DeleteSubKey("MostraColonne")
				Catch ex As Exception
				End Try
				RegMostraColonne = RegTabella.CreateSubKey("MostraColonne")
			End If
			For Ciclo As IndiceColonnaTabellaTrasferimentiHardware = PRIMA_COLONNA To ULTIMA_COLONNA
				' Each column is stored as a named value under its ChiaveRegistroMostra, so
				' renaming that key loses the saved visibility.
				RegMostraColonne.SetValue(ListaColonneInterno.ToArray()(Ciclo).ChiaveRegistroMostra, ListaColonneInterno.ToArray()(Ciclo).SwMostraColonna)
			Next
			RegMostraColonne.Close()
			RegTabella.Close()
			RegTabelle.Close()
			RegSoftware.Close()
		End If
	End Sub

	''' <summary>
	''' Memorizza lo ordine di presentazione delle colonne
	''' </summary>
	''' <remarks>
	''' Si utilizza la chiave di ordine della colonna
	''' </remarks>
	Friend Sub ScriviChiaveOrdineColonne(ByVal NomeLayout As String)
		'Svuoto le liste delle colonne
		SortedListNomiColonna.Clear()
		' The sorted lists are only rebuilt by LeggiChiaveOrdineColonne, so after a save they
		' stay empty until the next read.
		SortedListOrdiniColonna.Clear()
		'Scrive nella cartella del registro fornita lo stato corrente dell'ordine colonne
		NomeLayout = Trim(NomeLayout)
		Dim RegSoftware As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
		Dim RegTabelle As RegistryKey = RegSoftware.OpenSubKey("Tabelle", True)
		If RegTabelle Is Nothing Then RegTabelle = RegSoftware.CreateSubKey("Tabelle")
		Dim RegTabella As RegistryKey = RegTabelle.OpenSubKey("TabellaTrasferimentiHardware", True)
		If RegTabella Is Nothing Then RegTabella = RegTabelle.CreateSubKey("TabellaTrasferimentiHardware")
		If RegTabella IsNot Nothing Then
			Dim RegOrdineColonne As RegistryKey
			If Trim(NomeLayout) <> "" Then
				Try
					RegTabella.DeleteSubKey("Layouts\" & NomeLayout)
				Catch ex As Exception
				End Try
				RegOrdineColonne = RegTabella.CreateSubKey("Layouts\" & NomeLayout & "\OrdineColonne")
			Else
				Try
					RegTabella.DeleteSubKey("OrdineColonne")
				Catch ex As Exception
				End Try
				RegOrdineColonne = RegTabella.CreateSubKey("OrdineColonne")
			End If
			Dim NomeChiaveColonna As String
			For Ciclo As IndiceColonnaTabellaTrasferimentiHardware = PRIMA_COLONNA To ULTIMA_COLONNA
				Try
					' The value name is the column's order padded to two digits, e.g. order 3
					' gives Colonna03 and order 12 gives Colonna12; Right keeps only two
					' digits, so order 103 would also give Colonna03.
					NomeChiaveColonna = "Colonna" & Right("00" & ListaColonneInterno.ToArray()(Ciclo).OrdineColonna, 2)
					RegOrdineColonne.SetValue(NomeChiaveColonna, ListaColonneInterno.ToArray()(Ciclo).NomeColonna)
				Catch ex As Exception
				End Try
			Next
			RegOrdineColonne.Close()
			RegTabella.Close()
			RegTabelle.Close()
			RegSoftware.Close()
		End If
	End Sub

	''' <summary>
	''' Imposta la proprietà di visibilità della colonna usando le informazioni memorizzate nel registro del computer
	''' </summary>
	Public Sub LeggiChiaveMostraColonne(ByVal NomeLayout As String)
		Dim RegSoftware As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
		Dim RegTabelle As RegistryKey = RegSoftware.OpenSubKey("Tabelle", True)
		If RegTabelle Is Nothing Then RegTabelle = RegSoftware.CreateSubKey("Tabelle")
		Dim RegTabella As RegistryKey = RegTabelle.OpenSubKey("TabellaTrasferimentiHardware", True)
		If RegTabella Is Nothing Then RegTabella = RegTabelle.CreateSubKey("TabellaTrasferimentiHardware")
		NomeLayout = Trim(NomeLayout)
		Dim RegMostraColonne As RegistryKey
		If NomeLayout = "" Then
			RegMostraColonne = RegTabella.OpenSubKey("MostraColonne", False)
		Else
			RegMostraColonne = RegTabella.OpenSubKey("Layouts\" & NomeLayout & "\MostraColonne", False)
		End If
		Dim Visibile As Boolean
		If RegMostraColonne Is Nothing Then
			'le chiavi di stato non sono ancora state create.
			For Ciclo As IndiceColonnaTabellaTrasferimentiHardware = PRIMA_COLONNA To ULTIMA_COLONNA
				' Defaults used when no visibility key exists: columns 6, 12, 13 and 15 are
				' switched on, and the others keep the value they got at construction.
				If Ciclo = 6 Or Ciclo = 12 Or Ciclo = 15 Or Ciclo = 13 Then ListaColonneInterno.ToArray()(Ciclo).SwMostraColonna = True
			Next
			'Ora scrivo la chiave nel registry
			ScriviChiaveMostraColonne("")
			RegTabella.Close()
			RegTabelle.Close()
			RegSoftware.Close()
		Else
			'leggo la chiave esistente e ci ricavo lo stato
			For Ciclo As IndiceColonnaTabellaTrasferimentiHardware = PRIMA_COLONNA To ULTIMA_COLONNA
				' A missing value reads as Nothing and becomes False, so a column with no
				' saved value in a layout is hidden.
				Visibile = RegMostraColonne.GetValue(ListaColonneInterno.ToArray()(Ciclo).ChiaveRegistroMostra)
				ListaColonneInterno.ToArray()(Ciclo).SwMostraColonna = Visibile
			Next
			RegMostraColonne.Close()
			RegTabella.Close()
			RegTabelle.Close()
			RegSoftware.Close()
		End If
		'aggiorno le impostazioni di visibilità nel registro se il layout non era quello "" (non aveva una cartella dedicata dentro "Layouts")
		If NomeLayout <> "" Then ScriviChiaveMostraColonne("")

	End Sub

	''' <summary>
	''' Rileva la chiave DWord che memorizza l'ordine di presentazione delle colonne memorizzate nel registro
	''' </summary>
	Public Sub LeggiChiaveOrdineColonne(ByVal NomeLayout As String)
		Dim RegOrdineColonne As RegistryKey
		Dim Valore As String
		Dim NomeChiaveStato As String
		Dim ChiaveDuplicata As Boolean = False

		SortedListNomiColonna.Clear()
		SortedListOrdiniColonna.Clear()

		'Apro le cartelle del registro dove si trova l'elenco di ordine colonne
		Dim RegSoftware As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo", True)
		Dim RegTabelle As RegistryKey = RegSoftware.OpenSubKey("Tabelle", True)
		' No CreateSubKey here; these keys must already exist, as the constructor's visibility
		' read ensures.
		Dim RegTabella As RegistryKey = RegTabelle.OpenSubKey("TabellaTrasferimentiHardware", True)
		NomeLayout = Trim(NomeLayout)
		If NomeLayout = "" Then
			RegOrdineColonne = RegTabella.OpenSubKey("OrdineColonne", False)
		Else
			RegOrdineColonne = RegTabella.OpenSubKey("Layouts\" & NomeLayout & "\OrdineColonne", False)
		End If
		If RegOrdineColonne Is Nothing Then
			'in questo caso le chiavi di Ordine Colonne non sono ancora state scritte. Forzo l'ordine iniziale nelle colonne e scrivo le chiavi.
			For Ciclo As IndiceColonnaTabellaTrasferimentiHardware = PRIMA_COLONNA To ULTIMA_COLONNA
				ListaColonneInterno.ToArray()(Ciclo).ForzaOrdineColonna(Ciclo)
			Next
			'Ora scrivo le chiavi sul registro
			ScriviChiaveOrdineColonne("")
			RegTabella.Close()
			RegTabelle.Close()
			RegSoftware.Close()
		Else
			'Prima di scorrere la sequenza di colonne memorizzata, foriamo la proprietà SwColonnaProcessata a false in modo di poter verificare che
			'ogni colonna della tabella compaia almeno una volta.
			For Ciclo As IndiceColonnaTabellaTrasferimentiHardware = PRIMA_COLONNA To ULTIMA_COLONNA
				ColonnaPerIndice(Ciclo).SpuntaSwColonnaProcessata(False)
			Next
			'Rileviamo la lista delle colonne memorizzate nella sequenza desiderata
			For Ciclo As IndiceColonnaTabellaTrasferimentiHardware = PRIMA_COLONNA To ULTIMA_COLONNA
				' Slots are read from Colonna00 up to the last column index; values under
				' higher slot names are never read.
				NomeChiaveStato = "Colonna" & Right("00" & CStr(Ciclo), 2)
				' A missing slot value trims to an empty string and is skipped.
				Valore = UCase(Trim(RegOrdineColonne.GetValue(NomeChiaveStato)))
				If Valore <> "" Then
					ChiaveDuplicata = False
					If NomeColonnaValido(Valore) Then
						Try
							' A name already seen keeps its first slot; later repeats and
							' names that are not valid columns are dropped.
							SortedListNomiColonna.Add(Valore, Ciclo)
						Catch ex As Exception
							ChiaveDuplicata = True
						End Try
						If Not (ChiaveDuplicata) Then
							Try
								SortedListOrdiniColonna.Add(Ciclo, Valore)
							Catch ex As Exception
								ChiaveDuplicata = True
							End Try
							If Not ChiaveDuplicata Then ColonnaPerNome(Valore).SpuntaSwColonnaProcessata(True)
						End If
					End If
				End If
			Next
			'Ora faccio un ultimo giro in cui verifco se tutte le colonne delle tabelle sono state processate o meno.
			For Ciclo As IndiceColonnaTabellaTrasferimentiHardware = PRIMA_COLONNA To ULTIMA_COLONNA
				If Not (ColonnaPerIndice(Ciclo).SwColonnaProcessata) Then
					' Columns missing from the saved order go after the highest slot used,
					' e.g. with slots up to 14 the first missing column gets 15.
					SortedListOrdiniColonna.Add(ValoreChiaveOrdiniMassimo() + 1, UCase(ColonnaPerIndice(Ciclo).NomeColonna))
					ColonnaPerIndice(Ciclo).SpuntaSwColonnaProcessata(True)
				End If
			Next
			'infine forzo le colonne negli ordini propri delle liste
			For Ciclo As IndiceColonnaTabellaTrasferimentiHardware = PRIMA_COLONNA To ULTIMA_COLONNA
				Try
					' Values(Ciclo) is the Ciclo-th name in ascending slot order, so gaps are
					' closed: slots 0, 2 and 5 become orders 0, 1 and 2. If there are fewer
					' names than columns, the column falls back to its own index.
					ImpostaOrdineInizialeColonnaPerNome(SortedListOrdiniColonna.Values(Ciclo), Ciclo)
				Catch ex As Exception
					ImpostaOrdineInizialeColonnaPerIndice(Ciclo, Ciclo)
				End Try
			Next
			RegOrdineColonne.Close()
			RegTabella.Close()
			RegTabelle.Close()
			RegSoftware.Close()
			'aggiorno le impostazioni dalla sequenza trovata nel registro se il layout non era quello "" (non aveva una cartella dedicata dentro "Layouts")
			If NomeLayout <> "" Then ScriviChiaveOrdineColonne("")
		End If
	End Sub

	''' <summary>
	''' Restituisce il valore massimo della chiave degli ordini delle colonne.
	''' </summary>
	Public Function ValoreChiaveOrdiniMassimo() As Integer
		' Starts from 0, so with an empty list the first appended column gets slot 1, not 0.
		Dim Ritorno As Integer = 0
		For Ciclo = 0 To SortedListOrdiniColonna.Count - 1
			If SortedListOrdiniColonna.Keys(Ciclo) > Ritorno Then Ritorno = SortedListOrdiniColonna.Keys(Ciclo)
		Next
		Return Ritorno
	End Function

	''' <summary>
	''' Verifica se la stringa di nome di colonna esiste
	''' </summary>
	Public Function NomeColonnaValido(ByVal NomeChiave As String) As Boolean
		Dim RisultatoRicerca As Boolean = False
		For Ciclo As Integer = PRIMA_COLONNA To ULTIMA_COLONNA
			' Names are compared without regard to case, matching the upper-cased names read
			' from the registry.
			If UCase(ListaColonneInterno(Ciclo).NomeColonna) = UCase(NomeChiave) Then
				RisultatoRicerca = True
				Exit For
			End If
		Next
		Return RisultatoRicerca
	End Function

#End Region

#Region "Funzione di accesso alle colonne"

	''' <summary>
	''' Ritorna la descrizione della colonna fornita
	''' </summary>
	''' <param name="IndiceColonna"></param>
	Default Public ReadOnly Property ColonnaPerIndice(ByVal IndiceColonna As IndiceColonnaTabellaTrasferimentiHardware) As ColonnaTabellaTrasferimentiHardware
		Get
			' The enum value is used directly as the list position.
			Return ListaColonneInterno.ToArray()(IndiceColonna)
		End Get
	End Property

	''' <summary>
	''' Ritorna la descrizione della colonna fornita
	''' </summary>
	''' <param name="NomeColonna"></param>
	Public ReadOnly Property ColonnaPerNome(ByVal NomeColonna As String) As ColonnaTabellaTrasferimentiHardware
		Get
			Dim Ritorno As ColonnaTabellaTrasferimentiHardware = Nothing
			For Ciclo As IndiceColonnaTabellaTrasferimentiHardware = PRIMA_COLONNA To ULTIMA_COLONNA
				If UCase(ListaColonneInterno.ToArray()(Ciclo).NomeColonna) = UCase(NomeColonna) Then
					Ritorno = ListaColonneInterno.ToArray()(Ciclo)
					Exit For
				End If
			Next
			' Nothing when no column has this name.
			Return Ritorno
		End Get
	End Property

	''' <summary>
	''' Ritorna il descrittore della colonna che occupa l'ordine fornito
	''' </summary>
	''' <param name="OrdineColonna"></param>
	Public ReadOnly Property ColonnaPerOrdine(ByVal OrdineColonna As Integer) As ColonnaTabellaTrasferimentiHardware
		Get
			Dim Ritorno As ColonnaTabellaTrasferimentiHardware = Nothing
			For Ciclo As IndiceColonnaTabellaTrasferimentiHardware = PRIMA_COLONNA To ULTIMA_COLONNA
				If ListaColonneInterno.ToArray()(Ciclo).OrdineColonna = OrdineColonna Then
					Ritorno = ListaColonneInterno.ToArray()(Ciclo)
					Exit For
				End If
			Next
			' Returns the first column with this order, or Nothing if none has it.
			Return Ritorno
		End Get
	End Property

	''' <summary>
	''' Sets the order without swapping, so orders can repeat until every column has been set.
	''' </summary>
	Public Sub ImpostaOrdineInizialeColonnaPerNome(ByVal NomeColonna As String, ByVal Ordine As Integer)
		For Ciclo As IndiceColonnaTabellaTrasferimentiHardware = PRIMA_COLONNA To ULTIMA_COLONNA
			If UCase(ListaColonneInterno.ToArray()(Ciclo).NomeColonna) = UCase(NomeColonna) Then
				ListaColonneInterno.ToArray()(Ciclo).ForzaOrdineColonna(Ordine)
				Exit For
			End If
		Next
	End Sub

	Public Sub ImpostaOrdineInizialeColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal Ordine As Integer)
		ListaColonneInterno.ToArray()(IndiceColonna).ForzaOrdineColonna(Ordine)
	End Sub

       Public Sub ImpostaOrdineColonnaPerNome(ByVal NomeColonna As String, ByVal NuovoOrdine As Integer)
           ' The name must exist; an unknown name gives Nothing here and the property access
           ' fails.
           Dim VecchioOrdine As Integer = ColonnaPerNome(NomeColonna).OrdineColonna
           If VecchioOrdine <> NuovoOrdine Then
               'Cerco eventuali tabelle con l'ordine fornito
               For Ciclo = PRIMA_COLONNA To ULTIMA_COLONNA
                   ' Whichever column already holds the new order takes the old one, so orders
                   ' stay unique: moving a column from 2 to 5 sends the column at 5 to 2.
                   If ListaColonneInterno.ToArray()(Ciclo).OrdineColonna = NuovoOrdine Then
                       ListaColonneInterno.ToArray()(Ciclo).ForzaOrdineColonna(VecchioOrdine)
                       Exit For
                   End If
               Next
               For Ciclo = PRIMA_COLONNA To ULTIMA_COLONNA
                   If UCase(ListaColonneInterno.ToArray()(Ciclo).NomeColonna) = UCase(NomeColonna) Then
                       ListaColonneInterno.ToArray()(Ciclo).ForzaOrdineColonna(NuovoOrdine)
                       Exit For
                   End If
               Next
           End If
       End Sub

       Public Sub ImpostaOrdineColonnaPerIndice(ByVal IndiceColonna As Integer, ByVal NuovoOrdine As Integer)
           Dim VecchioOrdine As Integer = ColonnaPerIndice(IndiceColonna).OrdineColonna
           If VecchioOrdine <> NuovoOrdine Then
               'Cerco eventuali tabelle con l'ordine fornito
               For Ciclo = PRIMA_COLONNA To ULTIMA_COLONNA
                   ' The same swap as ImpostaOrdineColonnaPerNome, keeping each order held by one
                   ' column.
                   If ListaColonneInterno.ToArray()(Ciclo).OrdineColonna = NuovoOrdine Then
                       ListaColonneInterno.ToArray()(Ciclo).ForzaOrdineColonna(VecchioOrdine)
                       Exit For
                   End If
               Next
               ListaColonneInterno.ToArray()(IndiceColonna).ForzaOrdineColonna(NuovoOrdine)
           End If
       End Sub


#End Region

End Class
