' Sets the main MDI form's menu and toolbar captions from resources, and checks a remote XML
' versions file for newer builds of the legacy connectors and of the Open connectors. It also
' enables or disables toolbar buttons together with their menu items, and runs the toolbar's
' chart, options and search commands. Both version checks download the same file from
' PercorsoAggiornamentiAutomatici_global and walk the children of its versioni element. They
' report results to the caller either through ByRef Version arguments or by changing a list passed
' in. The search command picks a connected database from the top level of the structure tree and
' hands off to a search routine chosen by that database's version.
Imports System.IO
Imports System.Xml
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.AlberoStruttura
Imports LanleRix.Inizio
Imports LanleRix.ModuliComuni
Imports System.Net
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LanleRix.GestioneConnessioni
Imports LanleRix.StampaComande
Imports LanleRix.ModuliStampa
Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Partial Public Class FormMDIMain
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Assigns every menu caption and toolbar tooltip from My.Resources, so the texts follow the
  ''' resource culture in effect when this runs; only the help menu caption is a fixed "?" that does
  ''' not change with language.
  ''' </summary>
  Public Sub GlobalizzaControlli()

    MainMenuStripFile.Text = My.Resources.File
    MainMenuStripFileNuovaConnessione.Text = My.Resources.Nuova_connessione
    MainMenuStripFileApri.Text = My.Resources.Apri
    MainMenuStripFileSalva.Text = My.Resources.Salva1
    MainMenuStripFileEsci.Text = My.Resources.Esci

    MainMenuStripVisualizza.Text = My.Resources.Visualizza
    MainMenuStripVisualizzaCerca.Text = My.Resources.Trova
    MainMenuStripVisualizzaMostraGrafico.Text = My.Resources.Mostra_grafico
    MainMenuStripVisualizzaAnteprimaDiStampa.Text = My.Resources.Anteprima_di_stampa

    MainMenuStripStrumenti.Text = My.Resources.Strumenti
    MainMenuStripStrumentiCreaDataBase.Text = My.Resources.Creazione_guidata_database
    MainMenuStripStrumentiImportaDatiEsterni.Text = My.Resources.Importa_dati_esterni
    MainMenuStripStrumentiLanleRixUpdate.Text = My.Resources.Controlla_aggiornamenti
    MainMenuStripStrumentiGestioneConnettori.Text = My.Resources.Gestione_connettori
    MainMenuStripStrumentiGestioneConnettoriOpen.Text = My.Resources.Gestione_connettori_Open
    MainMenuStripStrumentiOpzioni.Text = My.Resources.Opzioni

    MainMenuStripQuery.Text = My.Resources.Query

    MainMenuStripFinestre.Text = My.Resources.Finestre
    MainMenuStripFinestreCascata.Text = My.Resources.Cascata
    MainMenuStripFinestreAffiancaOrizzontalmente.Text = My.Resources.Affianca_orizzontalmente
    MainMenuStripFinestreAffiancaVerticalmente.Text = My.Resources.Affianca_verticalmente
    MainMenuStripFinestreDisponiIcone.Text = My.Resources.Disponi_icone
    MainMenuStripFinestreChiudiTutte.Text = My.Resources.Chiudi_tutte_le_finestre

    MainMenuStripAiuto.Text = "?"
    MainMenuStripAiutoGuida.Text = My.Resources.Guida
    MainMenuStripAiutoSommario.Text = My.Resources.Sommario
    MainMenuStripAiutoIndice.Text = My.Resources.Indice
    MainMenuStripAiutoCerca.Text = My.Resources.Trova
    MainMenuStripAiutoInformazioniSu.Text = My.Resources.Informazioni_su & " ..."

    ToolStripButtonStruttura.ToolTipText = My.Resources.Mostra_nascondi_struttura
    ToolStripButtonNuovaConnessione.ToolTipText = My.Resources.Nuova_connessione
    ToolStripButtonApri.ToolTipText = My.Resources.Apri_file
    ToolStripButtonSalvaTabella.ToolTipText = My.Resources.Salva_tabella
    ToolStripButtonOpzioni.ToolTipText = My.Resources.Mostra_opzioni
    ToolStripButtonCerca.ToolTipText = My.Resources.Trova
    ToolStripButtonMostraGrafico.ToolTipText = My.Resources.Mostra_grafico
    ToolStripButtonAnteprimaDiStampa.ToolTipText = My.Resources.Anteprima_di_stampa
    ToolStripButtonBold.ToolTipText = My.Resources.Grassetto
    ToolStripButtonItalic.ToolTipText = My.Resources.Corsivo
    ToolStripButtonUnderline.ToolTipText = My.Resources.Sottolineato
    ToolStripButtonBorder.ToolTipText = My.Resources.Bordato
    ToolStripDropDownButtonAllineamentoOrizzontale.ToolTipText = My.Resources.Allineamento_orizzontale
    ToolStripDropDownButtonAllineamentoVerticale.ToolTipText = My.Resources.Allineamento_verticale
    ToolStripButtonForegroundColor.ToolTipText = My.Resources.Colore_testo
    ToolStripButtonBackgroundColor.ToolTipText = My.Resources.Colore_sfondo

  End Sub

  ''' <summary>
  ''' Legge da Internet il file che contiene le versioni del programma, controlla se è presente un pacchetto di aggiornamento nuovo e lo comunca
  ''' al chiamante
  ''' </summary>
  Function CercaVersioniNuoveConnettoriLegacyInRete(ByRef VersioneLanleRixConsoleSulWeb As Version, ByRef VersioneLanleRixConnectorSulWeb As Version,
                                                    ByRef VersioneLanleRixWebConnectorSulWeb As Version, ByRef VersioneLogiXSCCMConnectorSulWeb As Version,
                                                    ByRef VersioneLanleRixPortalConnectorSulWeb As Version) As Boolean

    Dim MyTextReader As XmlTextReader
    Dim XmlDoc As XmlDocument
    Dim xmlnodo, childnodo As System.Xml.XmlNode
    Dim Stringa As String = ""
    ' Starts at 0.0.0, and each valid elemento node overwrites it before its name is matched.
    Dim VersioneVersioniSulWeb As New Version(0, 0, 0)
    Dim NomeFileWeb, NomeFileProgrammaWeb As String
    Dim NomeElemento As String = ""
    Dim EsitoOperazioneError As Boolean = False

    'Scarico il file con le versioni del software dal web

    Dim Client As New WebClient
    ' Processes pending window messages so the form can repaint before the synchronous download
    ' below blocks the UI thread.
    System.Windows.Forms.Application.DoEvents()

    ' With a blank update path, only a message is shown: the ByRef versions are left untouched and
    ' the flag stays False, so the function returns True.
    If PercorsoAggiornamentiAutomatici_global.Trim <> "" Then
      ' Appends today's year, month and day, concatenated without padding, as a query string, so
      ' the requested URL changes from one day to the next.
      Dim PercorsoFileVersioni As String = PercorsoAggiornamentiAutomatici_global & "/versioni2.xml?" & Date.Today.Year.ToString & Date.Today.Month.ToString & Date.Today.Day.ToString
      Try
        Stringa = Client.DownloadString(PercorsoFileVersioni)
      Catch Eccezione As Exception
        MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        EsitoOperazioneError = True
      End Try

      If Not EsitoOperazioneError Then

        ' A blank download skips parsing: the ByRef versions keep whatever the caller passed, and
        ' the function returns True.
        If Trim(Stringa) <> "" Then

          'Se il file di versione è disponibile e non è vuoto, lo leggo
          Try
            MyTextReader = New XmlTextReader(New StringReader(Stringa))
            ' With no resolver, the reader fetches no external DTDs or entities that the
            ' downloaded text refers to.
            MyTextReader.XmlResolver = Nothing
          Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            EsitoOperazioneError = True
          End Try

          If Not EsitoOperazioneError Then

            ' Reads node by node; an XmlException from malformed text ends the loop without a
            ' message, keeping whatever versions were already assigned.
            While Not MyTextReader.EOF

              Try
                MyTextReader.Read()
              Catch
                Exit While
              End Try

              ' ReadNode copies the whole versioni subtree into a node and moves the reader past
              ' it, so the loop goes on after the closing tag.
              If MyTextReader.Name = "versioni" Then

                'Sono sul nodo < versioni >
                xmlnodo = New XmlDocument().ReadNode(MyTextReader)

                'elaboro i nodi figli
                For Each childnodo In xmlnodo.ChildNodes

                  ' Only children named elemento are handled; any other child name is skipped.
                  Select Case childnodo.Name

                    'TAG DI UN ELEMENTO DI VERSIONE
                    Case "elemento"

                      Try
                        'Elemento di versione: può essere una applicazione, una nota di rilascio, o una pagina web
                        'La riconduco ad una delle 3 tipologie possibili e aggiorno la valore relativo
                        NomeElemento = UCase(childnodo.Attributes("nome").Value)
                        VersioneVersioniSulWeb = New Version(childnodo.InnerText)
                        NomeFileWeb = childnodo.Attributes("NomeFile").Value
                        NomeFileProgrammaWeb = childnodo.Attributes("Posizione").Value
                      Catch ex As Exception
                        MsgBox(My.Resources.Resources.Durante_il_controllo_per_la_presenza_di_nuove_versioni_del_software_il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        ' A bad element resets all five outputs to 0.0.0, including any set by
                        ' earlier elements.
                        VersioneLanleRixConsoleSulWeb = New Version(0, 0, 0)
                        VersioneLanleRixWebConnectorSulWeb = New Version(0, 0, 0)
                        VersioneLanleRixConnectorSulWeb = New Version(0, 0, 0)
                        VersioneLogiXSCCMConnectorSulWeb = New Version(0, 0, 0)
                        VersioneLanleRixPortalConnectorSulWeb = New Version(0, 0, 0)
                        EsitoOperazioneError = True
                      End Try

                      If Not EsitoOperazioneError Then

                        ' Matching ignores case, so "logixweb" counts as LOGIXWEB. Unknown names
                        ' are ignored, and if a name repeats, the later element's version wins.
                        Select Case UCase(NomeElemento)
                          Case "LOGIXNET"
                            VersioneLanleRixConsoleSulWeb = VersioneVersioniSulWeb

                          Case "LOGIXWEB"
                            VersioneLanleRixWebConnectorSulWeb = VersioneVersioniSulWeb

                          Case "LOGIXCON"
                            VersioneLanleRixConnectorSulWeb = VersioneVersioniSulWeb

                          Case "BRARIDEX"
                            VersioneLogiXSCCMConnectorSulWeb = VersioneVersioniSulWeb

                          Case "LOGIXPORTAL"
                            VersioneLanleRixPortalConnectorSulWeb = VersioneVersioniSulWeb

                        End Select

                      Else
                        ' Clears the flag after a bad element, so later elements are still
                        ' applied. A file with one bad element can therefore still return True,
                        ' with any outputs set after the reset.
                        EsitoOperazioneError = False
                      End If

                  End Select

                Next childnodo

              End If

            End While

            'chiudo il reader
            MyTextReader.Close()

          End If

        End If

      Else
        ' A failed download resets all five outputs to 0.0.0 and makes the function return False.
        VersioneLanleRixConsoleSulWeb = New Version(0, 0, 0)
        VersioneLanleRixWebConnectorSulWeb = New Version(0, 0, 0)
        VersioneLanleRixConnectorSulWeb = New Version(0, 0, 0)
        VersioneLogiXSCCMConnectorSulWeb = New Version(0, 0, 0)
        VersioneLanleRixPortalConnectorSulWeb = New Version(0, 0, 0)
        EsitoOperazioneError = True
      End If

    Else
      MsgBox(My.Resources.Il_percorso_web_per_gli_aggiornamenti_automatici_non_è_definito, MsgBoxStyle.Critical, My.Resources.Attenzione)
    End If

    Return Not EsitoOperazioneError

  End Function

  ''' <summary>
  ''' Legge da Internet il file che contiene le versioni del programma, controlla se è presente un pacchetto di aggiornamento di connettori Open nuovo e lo aggiunge/aggiorna l'array esterno
  ''' </summary>
  Function CercaVersioniNuoveConnettoriOpenInRete(ByVal ListaConnettoriOpen As List(Of AggiornamentoConnettoreOpen)) As Boolean

    ' The list is passed ByVal, but it is a reference, so the Add and Remove calls below change
    ' the caller's list.
    Dim MyTextReader As XmlTextReader
    Dim XmlDoc As XmlDocument
    Dim xmlnodo, childnodo As System.Xml.XmlNode
    Dim Stringa As String = ""
    Dim EsitoOperazioneError As Boolean = False

    Dim Client As New WebClient
    Dim EsisteConnettore As Boolean = False

    System.Windows.Forms.Application.DoEvents()

    If PercorsoAggiornamentiAutomatici_global.Trim <> "" Then
      ' Builds the same daily-varying URL as the legacy check, so both functions read one file.
      Dim PercorsoFileVersioni As String = PercorsoAggiornamentiAutomatici_global & "/versioni2.xml?" & Date.Today.Year.ToString & Date.Today.Month.ToString & Date.Today.Day.ToString
      Try
        Stringa = Client.DownloadString(PercorsoFileVersioni)
      Catch Eccezione As Exception
        MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        EsitoOperazioneError = True
      End Try

      If Not EsitoOperazioneError Then

        ' A blank download leaves the list unchanged and returns True.
        If Stringa.Trim <> "" Then

          'Se il file di versione è disponibile e non è vuoto, lo leggo
          Try
            MyTextReader = New XmlTextReader(New StringReader(Stringa))
            MyTextReader.XmlResolver = Nothing
          Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            EsitoOperazioneError = True
          End Try

          If Not EsitoOperazioneError Then

            While Not MyTextReader.EOF

              Try
                MyTextReader.Read()
              Catch
                ' A read error ends parsing quietly; connectors added so far stay in the list.
                Exit While
              End Try

              If MyTextReader.Name = "versioni" Then

                'Sono sul nodo < versioni >
                xmlnodo = New XmlDocument().ReadNode(MyTextReader)

                'elaboro i nodi figli
                For Each childnodo In xmlnodo.ChildNodes

                  Select Case childnodo.Name

                    'TAG DI UN ELEMENTO DI VERSIONE di un connettore Open
                    Case "openconnector"

                      ' A new object is made for each openconnector node, so an entry placed in
                      ' the list is never changed by later nodes.
                      Dim ConnettoreOpen As New AggiornamentoConnettoreOpen

                      Try
                        ' GUID, Manufacturer, ManufacturerSite and Description are all required. A
                        ' missing attribute or a GUID or version text in the wrong format throws
                        ' and lands in the Catch.
                        ConnettoreOpen.GUIDConnettore = New Guid(childnodo.Attributes("GUID").Value)
                        ConnettoreOpen.Manufacturer = childnodo.Attributes("Manufacturer").Value
                        ConnettoreOpen.ManufacturerSite = childnodo.Attributes("ManufacturerSite").Value
                        ConnettoreOpen.DescrizioneConnettore = childnodo.Attributes("Description").Value
                        ConnettoreOpen.VersioneConnettore = New Version(childnodo.InnerText)

                      Catch ex As Exception
                        MsgBox(My.Resources.Resources.Durante_il_controllo_per_la_presenza_di_nuove_versioni_del_software_il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        ' The flag is never cleared here: after one bad node, later openconnector
                        ' nodes are read but not added, and the function returns False.
                        EsitoOperazioneError = True
                      End Try

                      EsisteConnettore = False

                      If Not EsitoOperazioneError Then

                        ' The first pass only checks whether an entry with the same GUID is
                        ' already present.
                        For Each Connettore In ListaConnettoriOpen
                          If Connettore.GUIDConnettore = ConnettoreOpen.GUIDConnettore Then
                            EsisteConnettore = True
                            Exit For
                          End If
                        Next

                        'Aggiungo il connettore alla lista se non lo contiene
                        If Not EsisteConnettore Then ListaConnettoriOpen.Add(ConnettoreOpen)

                        'Sostituisco il connettore alla lista se lo sto sostituendo
                        For Each Connettore In ListaConnettoriOpen
                          If Connettore.GUIDConnettore = ConnettoreOpen.GUIDConnettore Then
                            If Connettore.VersioneConnettore < ConnettoreOpen.VersioneConnettore Then
                              ' Exit For comes right after this Remove, so enumeration never
                              ' continues over the changed list.
                              ListaConnettoriOpen.Remove(Connettore)
                              ListaConnettoriOpen.Add(ConnettoreOpen)
                            End If
                            Exit For
                          End If
                        Next

                      End If

                  End Select

                Next childnodo

              End If

            End While

            'Chiudo il reader
            MyTextReader.Close()

          End If

        End If

      Else
        ' A failed download returns False and leaves the list as the caller passed it.
        EsitoOperazioneError = True
      End If

    Else
      MsgBox(My.Resources.Il_percorso_web_per_gli_aggiornamenti_automatici_non_è_definito, MsgBoxStyle.Critical, My.Resources.Attenzione)
    End If

    Return Not EsitoOperazioneError

  End Function


  ''' <summary>
  ''' Each Attiva/Disattiva pair below sets a toolbar button and its matching menu item together, so
  ''' both always show the same enabled state.
  ''' </summary>
  Public Sub AttivaBottoneGrafico()
    ToolStripButtonMostraGrafico.Enabled = True
    MainMenuStripVisualizzaMostraGrafico.Enabled = True
  End Sub

  Public Sub DisattivaBottoneGrafico()
    ToolStripButtonMostraGrafico.Enabled = False
    MainMenuStripVisualizzaMostraGrafico.Enabled = False
  End Sub

  Public Sub AttivaBottoneFloppy()
    ToolStripButtonSalvaTabella.Enabled = True
    MainMenuStripFileSalva.Enabled = True
  End Sub

  Public Sub DisattivaBottoneFloppy()
    ToolStripButtonSalvaTabella.Enabled = False
    MainMenuStripFileSalva.Enabled = False
  End Sub

  Public Sub AttivaBottoneAnteprimaDiStampa()
    ToolStripButtonAnteprimaDiStampa.Enabled = True
    MainMenuStripVisualizzaAnteprimaDiStampa.Enabled = True
  End Sub

  Public Sub DisattivaBottoneAnteprimaDiStampa()
    ToolStripButtonAnteprimaDiStampa.Enabled = False
    MainMenuStripVisualizzaAnteprimaDiStampa.Enabled = False
  End Sub

  ''' <summary>
  ''' Enables the font, style, alignment and colour controls and loads them with the values passed
  ''' in. The font combo is rebuilt from the installed font families on every call.
  ''' </summary>
  Public Sub AttivaControlliFormattazione(ByVal FontNameCorrente As String, ByVal FontDimensioneCorrente As Integer, ByVal FontBoldCorrente As Boolean,
                                          ByVal FontItalicCorrente As Boolean, ByVal FontUnderlineCorrente As Boolean, ByVal FontBorderCorrente As Boolean,
                                          ByVal AllineamentoTestoOrizzontale As TipoAllineamentoOrizzontale, ByVal AllineamentoTestoVerticale As TipoAllineamentoVerticale)

    Dim i As Integer = 0
    Dim FontCambiatoTrovato As Boolean = False
    Dim DefaultFontFamily As FontFamily

    'Trovo tutti i font di sistema e li inserisco all'interno 
    ToolStripComboBoxFontCorrente.Enabled = True
    ToolStripTextBoxDimensioneFont.Enabled = True

    ' Clearing first keeps repeated calls from duplicating the font list.
    ToolStripComboBoxFontCorrente.Items.Clear()

    For Each DefaultFontFamily In FontFamily.Families

      ToolStripComboBoxFontCorrente.Items.Add(DefaultFontFamily.Name.ToString)

      ' The match is exact and case-sensitive on the family name. Example: if the passed name
      ' matches the fourth installed family, i is 3 and that item is selected.
      If FontNameCorrente = DefaultFontFamily.Name Then
        ToolStripComboBoxFontCorrente.SelectedIndex = i
        FontCambiatoTrovato = True
      End If

      i += 1

    Next

    ' An unknown font name falls back to the first installed family, not to an empty selection.
    If Not FontCambiatoTrovato Then ToolStripComboBoxFontCorrente.SelectedIndex = 0

    ' Sizes above 100 are shown as 100; smaller values, zero or negative included, are shown as
    ' given.
    If FontDimensioneCorrente > 100 Then FontDimensioneCorrente = 100

    ToolStripTextBoxDimensioneFont.Text = FontDimensioneCorrente

    ToolStripButtonBold.Enabled = True
    ToolStripButtonBold.Checked = FontBoldCorrente

    ToolStripButtonItalic.Enabled = True
    ToolStripButtonItalic.Checked = FontItalicCorrente

    ToolStripButtonUnderline.Enabled = True
    ToolStripButtonUnderline.Checked = FontUnderlineCorrente

    ToolStripButtonBorder.Enabled = True
    ToolStripButtonBorder.Checked = FontBorderCorrente

    ToolStripDropDownButtonAllineamentoOrizzontale.Enabled = True
    ToolStripDropDownButtonAllineamentoVerticale.Enabled = True

    ToolStripButtonForegroundColor.Enabled = True
    ToolStripButtonBackgroundColor.Enabled = True

  End Sub

  ''' <summary>
  ''' Disables the same controls that AttivaControlliFormattazione enables and unchecks the style
  ''' toggles, so no stale bold, italic, underline or border state stays visible. The font combo
  ''' keeps its items and selection.
  ''' </summary>
  Public Sub DisattivaControlliFormattazione()

    ToolStripComboBoxFontCorrente.Enabled = False
    ToolStripTextBoxDimensioneFont.Enabled = False

    ToolStripButtonBold.Checked = False
    ToolStripButtonBold.Enabled = False
    ToolStripButtonItalic.Checked = False
    ToolStripButtonItalic.Enabled = False
    ToolStripButtonUnderline.Checked = False
    ToolStripButtonUnderline.Enabled = False
    ToolStripButtonBorder.Checked = False
    ToolStripButtonBorder.Enabled = False
    ToolStripDropDownButtonAllineamentoOrizzontale.Enabled = False
    ToolStripDropDownButtonAllineamentoVerticale.Enabled = False
    ToolStripButtonForegroundColor.Enabled = False
    ToolStripButtonBackgroundColor.Enabled = False

  End Sub

  Public Sub AttivaBottoneRicerca()
    ToolStripButtonCerca.Enabled = True
    MainMenuStripVisualizzaCerca.Enabled = True
  End Sub

  Public Sub DisattivaBottoneRicerca()
    ToolStripButtonCerca.Enabled = False
    MainMenuStripVisualizzaCerca.Enabled = False
  End Sub

  Public Sub AttivaBottoneOpzioni()
    ToolStripButtonOpzioni.Enabled = True
    MainMenuStripStrumentiOpzioni.Enabled = True
  End Sub

  Public Sub DisattivaBottoneOpzioni()
    ToolStripButtonOpzioni.Enabled = False
    MainMenuStripStrumentiOpzioni.Enabled = False
  End Sub

  ''' <summary>
  ''' The active MDI child must be a FormMDIChildGenerico: DirectCast throws on any other child
  ''' type. With no active child nothing happens.
  ''' </summary>
  Public Sub PremutoBottoneMostraGrafico()

    If ActiveMdiChild Is Nothing Then Exit Sub
    'FINESTRA FIGLIA FOCALIZZATA
    DirectCast(ActiveMdiChild, FormMDIChildGenerico).AttivaGrafico()

  End Sub

  ''' <summary>
  ''' Shows the options dialog modally, opened on the OGGETTI tab, under a wait cursor. The query
  ''' menu is reloaded every time afterwards; the structure tree is cleared and rebuilt only when
  ''' the dialog reports changed display options.
  ''' </summary>
  Private Sub PremutoBottoneOpzioni()

    Dim FormOpzioniForm As New FormOpzioni

    'Finestra delle opzioni
    Dim OpzioniVisualizzazioneCambiate As Boolean = False

    'Scrivo il cursore in stato di attesa
    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

    'Apro la finestra che gestisce le opzioni passandogli il nome della finestra
    FormOpzioniForm.ShowDialogConDati(FinestraOpzioniSchedaPreferenziale.OGGETTI, OpzioniVisualizzazioneCambiate)

    'Ricarico il menu delle query che potrebbe essere cambiato a seguito delle opzioni
    CaricaMenuQuery()

    'Ripristino il cursore
    Me.Cursor = System.Windows.Forms.Cursors.Default

    'Se le opzioni sono cambiate ricarico l'albero
    If OpzioniVisualizzazioneCambiate Then
      'Svuoto l'albero della struttura
      Asset1.Albero.Nodes.Clear()
      ' Rebuilds the tree from the registry connection data into the tree emptied just above.
      ModuloChiaviRegistro.LeggiChiaveCurrentUserGarbeVoConnessioniECaricaAlberoStruttura(Asset1, False, False)
    End If

  End Sub


  ''' <summary>
  ''' Counts the connected servers among the top-level tree nodes. With one, it uses that server and
  ''' database directly; with several, it asks the user to choose. It then runs the search routine
  ''' that matches the database version.
  ''' </summary>
  Private Sub PremutoBottoneRicerca()

    Dim NomeServer As String = ""
    Dim NomeDB As String = ""
    Dim VersioneDatabase As System.Version
    Dim ConnessioneScelta As ElementoConnessione = Nothing
    Dim NumeroDatabasePresenti As Int16
    Dim EseguiRicerca As New FormSceltaConnessione
    Dim AlberoStrutturaNodo As TreeNode
    ' The stored-procedure helper is created with the global connection timeout, which is also
    ' passed to every search routine below.
    Dim ServerDiLavoro As New StoredProcedures.SP(ConnectionTimeOut_internal)
    Dim Eccezione As Exception

    'TROVO IL PRIMO NODO DI STRUTTURA CHE CONTENGA UN DB VALIDO
    'Le opzioni del menu sono estese a:
    'DB di primo livello (gestione diretta)
    'Bastion Host
    'DB secondari verso il primo Bastion host dello stesso tipo
    Try
      ' An empty tree makes Nodes(0) throw; the Catch turns that into Nothing so the
      ' no-connections message is shown.
      AlberoStrutturaNodo = Asset1.Albero.Nodes(0)
    Catch ex As Exception
      Eccezione = ex
      AlberoStrutturaNodo = Nothing
    End Try

    If AlberoStrutturaNodo Is Nothing Then

      MsgBox(My.Resources.Non_ci_sono_connessioni_valide_Predisporre_una_connessione_valida_e_ritentare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)

    Else

      NumeroDatabasePresenti = 0

      ' Walks only the first-level siblings through NextNode; child nodes are never counted.
      Do Until AlberoStrutturaNodo Is Nothing
        'DBMS E WINDOWS CLUSTER
        If AlberoStrutturaNodo.Tag.TipoNodo = TipoNodoAlberoStruttura.ServerAggiornato Or
          AlberoStrutturaNodo.Tag.TipoNodo = TipoNodoAlberoStruttura.ServerAggiornabile Or
          AlberoStrutturaNodo.Tag.TipoNodo = TipoNodoAlberoStruttura.ServerLegacy Then

          NumeroDatabasePresenti += 1

          'Se cè un database valido, me lo salvo in caso non ci fosse scelta
          If NumeroDatabasePresenti = 1 Then
            NomeServer = AlberoStrutturaNodo.Tag.NomeServer
            NomeDB = AlberoStrutturaNodo.Tag.NomeDataBase
          End If

        End If

        AlberoStrutturaNodo = AlberoStrutturaNodo.NextNode

      Loop

      ' A count of exactly 1 matches no Case, and the saved first server and database go straight
      ' on to the search.
      Select Case NumeroDatabasePresenti

        Case 0

          'Non ci sono DB connessi su cui effettuare la ricerca
          MsgBox(My.Resources.Non_ci_sono_connessioni_valide_su_cui_effettuare_questo_tipo_di_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)

          'CI SONO PIU DB CONNESSI
        Case Is > 1

          ' If the user cancels, ConnessioneScelta stays Nothing and the test below skips the
          ' search.
          ConnessioneScelta = EseguiRicerca.ShowDialogConDati(Asset1, False)

      End Select

      ' With several databases, the search runs only if a choice was returned, so the
      ' ConnessioneScelta fields are read only when it is not Nothing.
      If Not ConnessioneScelta Is Nothing Or NumeroDatabasePresenti = 1 Then

        'Se cè più di una connessione imposto le variabili in base alla scelta dell'utente
        If NumeroDatabasePresenti > 1 Then

          NomeServer = ConnessioneScelta.NomeServer
          NomeDB = ConnessioneScelta.NomeDataBase

        End If

        'Determino la versione del Database
        VersioneDatabase = ServerDiLavoro.VersioneRidottaDatabase(NomeServer, NomeDB)

        ' Picks the routine by comparing versions. Examples: 2.5.0 goes to RicercaElementi250,
        ' 3.0.3 to RicercaElementi302, and 3.5.0 to RicercaElementi350. Versions such as 3.1.0 or
        ' 3.6.0 match no explicit case and go to RicercaElementi351.
        Select Case VersioneDatabase

          Case Is < New Version(3, 0, 0)
            RicercaElementi250(NomeServer, NomeDB, ConnectionTimeOut_internal, VersioneDatabase)

          Case New Version(3, 0, 0)
            RicercaElementi300(NomeServer, NomeDB, ConnectionTimeOut_internal, VersioneDatabase)

          Case New Version(3, 0, 1)
            RicercaElementi301(NomeServer, NomeDB, ConnectionTimeOut_internal, VersioneDatabase)

          ' The range test compares the versions themselves, so any version from 3.0.2 through
          ' 3.0.3 is included.
          Case New Version(3, 0, 2) To New Version(3, 0, 3)
            RicercaElementi302(NomeServer, NomeDB, ConnectionTimeOut_internal, VersioneDatabase)

          Case New Version(3, 5, 0)
            RicercaElementi350(NomeServer, NomeDB, ConnectionTimeOut_internal, VersioneDatabase)

          Case Else
            RicercaElementi351(NomeServer, NomeDB, ConnectionTimeOut_internal, VersioneDatabase)

        End Select

      End If

    End If

  End Sub

End Class
