''' <summary>
''' Shows a modal dialog in which the user gives a score and a note to one call, then saves them
''' through a stored-procedure wrapper. ShowDialogConDati stores the server, database, timeout and
''' call keys in fields, resets the rating control and opens the form. ButtonValuta_Click sends
''' those fields, the current score and the note in one call. The error flag of that call is kept in
''' ValoreRitorno_internal, and ShowDialogConDati returns its negation once the form closes.
''' FormClosing asks for confirmation only while SwValoriModificati_internal is set, and a
''' successful save clears that flag before closing.
''' </summary>
Public Class FormInserimentoValutazione350
    
#Region "Dichiarazioni"

  '-------------------------------- Variabili Private ----------------------------------
  Private SwValoriModificati_internal As Boolean = False
  ''' <summary>
  ''' Holds the error flag of the last save, so True means failure; the public method returns its
  ''' negation.
  ''' </summary>
  Private ValoreRitorno_internal As Boolean = False

  Private NomeServer_internal As String
  Private NomeDatabase_internal As String
  Private ConnectionTimeOut_internal As Short
  Private SIDOrganizzazione_internal As Guid
  Private SIDTipoChiamata_internal As Guid
  Private AnnoRiferimento_internal As Short
  Private NumeroChiamata_internal As Integer

  'Classe procedure remote
  Private LogiXSP_internal As LanleRix.StoredProcedures.SP

#End Region

#Region "Metodi Pubblici"

  Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Integer, _
    ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As Boolean

    'salvo i campi in variabili private
    NomeServer_internal = NomeServer
    NomeDatabase_internal = NomeDatabase
    ' CShort throws OverflowException for values above 32767, before any field after this line is
    ' set.
    ConnectionTimeOut_internal = CShort(ConnectionTimeOut)

    'creo la classe per le procedure
    LogiXSP_internal = New LanleRix.StoredProcedures.SP(CShort(ConnectionTimeOut))

    'salvo i valori passati
    SIDOrganizzazione_internal = SIDOrganizzazione
    SIDTipoChiamata_internal = SIDTipoChiamata
    AnnoRiferimento_internal = AnnoRiferimento
    NumeroChiamata_internal = NumeroChiamata

    'carico il controllo della valutazione
    ControlloValutazioneChiamata.CaricaDati(0, True, False)

    'apro la maschera
    ValoreRitorno_internal = True
    ' ValoreRitorno_internal starts as True, so closing without a successful save makes the
    ' function return False.
    Me.ShowDialog()

    ' The flag is inverted here: for example, when ErroreProcedura reports False,
    ' ValoreRitorno_internal is False and the caller gets True.
    Return Not ValoreRitorno_internal

  End Function

#End Region


#Region "Eventi Controlli"

  Private Sub FormInserimentoValutazione350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    ' Stays at its default value unless the prompt runs; that value is not DialogResult.No, so the
    ' close goes ahead.
    Dim RisultatoMsgBox As DialogResult

    If SwValoriModificati_internal Then
      RisultatoMsgBox = MsgBox(My.Resources.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, _
                               MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione)
    End If

    If RisultatoMsgBox = DialogResult.No Then
      e.Cancel = True
    End If

  End Sub

  Private Sub FormInserisciWorkinfo350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    'Internazionalizzo i campi
    GlobalizzaControlli()

    'Integro le label 
    LabelDescrizioneNoteValutazione.BackColor = Drawing.Color.Transparent

    'Preparo il tabindex
    Dim TabIndex As Integer

    ' TabIndex starts at 0, giving the order rating control, note, save button, cancel button.
    ControlloValutazioneChiamata.TabIndex = TabIndex : TabIndex += 1
    TextBoxNoteValutazione.TabIndex = TabIndex : TabIndex += 1
    ButtonValuta.TabIndex = TabIndex : TabIndex += 1
    ButtonAnnulla.TabIndex = TabIndex


    ' Clears any note left over from an earlier display of the same instance.
    TextBoxNoteValutazione.Text = ""

  End Sub

  Private Sub GlobalizzaControlli()

    'Compilo le label
    Me.Text = My.Resources.Resources.Nota_di_valutazione
    LabelDescrizioneNoteValutazione.Text = My.Resources.Resources.Inserisci_una_nota_di_valutazione
    ButtonValuta.Text = My.Resources.Resources.Valuta
    ButtonAnnulla.Text = My.Resources.Resources.Annulla

  End Sub

  Private Sub ButtonValuta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonValuta.Click


    'Mostro il cursore di caricamento
    Me.Cursor = Cursors.WaitCursor 'Imposta il puntatore del mouse sullo stato di attesa 
    ' Lets the form repaint so the wait cursor shows before the stored-procedure call runs.
    Application.DoEvents()

    ' The keys stored by ShowDialogConDati identify the call; VotoCorrente and the note text
    ' supply the rating.
    LogiXSP_internal.SPChiamataValuta_ASYNC(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoChiamata_internal, _
                                 AnnoRiferimento_internal, NumeroChiamata_internal, False, ControlloValutazioneChiamata.VotoCorrente, _
                                 TextBoxNoteValutazione.Text)

    'riaggiorno il puntatore
    Me.Cursor = Cursors.Default

    'salvo il valore da ritornare
    ValoreRitorno_internal = LogiXSP_internal.ErroreProcedura

    ' The flag is cleared before Close so that the FormClosing handler does not ask the user to
    ' confirm.
    If Not ValoreRitorno_internal Then
      SwValoriModificati_internal = False

      'chiudo la form
      Me.Close()
    Else
      ' On failure the form stays open with the data entered, and the return flag stays True.
      MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
    End If

  End Sub

  Private Sub ControlloValutazioneChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloValutazioneChiamata.Load

  End Sub

  ''' <summary>
  ''' Builds the label from the control's property rather than the event argument; a score of 7
  ''' shows as "7/10".
  ''' </summary>
  Private Sub ControlloValutazioneChiamata_VotoCorrenteModificato(ByVal VotoCorrente As Byte) Handles ControlloValutazioneChiamata.VotoCorrenteModificato

    'mostro il voto
    LabelValutazione.Text = ControlloValutazioneChiamata.VotoCorrente & "/10"

  End Sub

  ''' <summary>
  ''' Opens the help page on rating a call; the dialog stays open with what was entered.
  ''' </summary>
  Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

    Dim Help35 = New LanleRix.StoredProcedures.Help35

    Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(30)

    ModuliComuni.ShowHelp(Me,
      Help35.HelpFile,
      CStr(HelpNavigator.Topic), _
      Help35.TPHelpDeskTicketValutazione)

  End Sub

#End Region

End Class
