''' <summary>
''' Shows a modal dialog for closing a help-desk call, hosting an OggettoChiusura control that loads
''' the call and lets the user pick a repair type and enter notes. ShowDialogConDati stores the
''' connection settings and call key, loads the control and opens the dialog only if the control
''' found repair types. On the Chiudi button the form runs the close stored procedure and, if it
''' fails with error 1001, falls back to a second close procedure before giving up with a message.
''' PremutoAnnulla starts True and becomes False only after one of these procedures succeeds; its
''' negation is what the function returns.
''' </summary>
Public Class FormChiusuraChiamata250


#Region "Variabili Globali"

   '*****************************
   ' Variabili Globali passate 
   '*****************************
   Private NomeServer As String
   Private NomeDataBase As String
   Private ConnectionTimeOut As Short
   Private VersioneDataBase As Version
   Private SIDOrganizzazione As Guid
   Private AnnoRiferimento As Integer,
                           NumeroChiamata As Long
   Private LoginOperatoreChiusura As String
   Private DataChiusura As Date


   Private SIDRiparazione As Guid
   Private DescrizioneRiparazione As String

   Private NoteRiparazione As String

   ''' <summary>
   ''' Starts True so that every exit except a successful close, including the early Close when
   ''' loading fails, yields False from ShowDialogConDati.
   ''' </summary>
   Private PremutoAnnulla As Boolean = True
#End Region


#Region "Metodi"

   ''' <summary>
   ''' Mostra la form di Dialogo che permette la chiusura della chiamata
   ''' </summary>
   ''' <param name="Server">Nome Server</param>
   ''' <param name="DataBase">Nome database</param>
   ''' <param name="ConnTimeOut">Timeout</param>
   ''' <param name="VersioneDB">Versione database</param>
   ''' <param name="Organizzazione">SID organizzazione</param>
   ''' <param name="Anno">Anno chiamata</param>
   ''' <param name="Chiamata">Numero chiamata</param>
   ''' <returns>TRUE se la chiamata può essere chiusa e FALSE se è stata annullata la procedura</returns>
   Public Function ShowDialogConDati(ByVal Server As String,
                                      ByVal DataBase As String,
                                      ByVal ConnTimeOut As Short,
                                      ByVal VersioneDB As Version,
                                      ByVal Organizzazione As Guid,
                                      ByVal Anno As Integer,
                                      ByVal Chiamata As Long) As Boolean

      Me.NomeServer = Server
      Me.NomeDataBase = DataBase
      Me.ConnectionTimeOut = ConnTimeOut
      Me.VersioneDataBase = VersioneDB
      Me.SIDOrganizzazione = Organizzazione
      Me.AnnoRiferimento = Anno
      Me.NumeroChiamata = Chiamata

      'Carico i dati
      Me.OggettoChiusura.CaricaDati(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione, Me.AnnoRiferimento, Me.NumeroChiamata, ChiaviRegistro_public.FormatoDataOraLunga)
      'Se ho riscontrato dei problemi nel caricamento allora
      If Not Me.OggettoChiusura.SwErroreNessunTipoRiparazione Then
         Me.ShowDialog()
      Else
         Me.Close()
      End If

      Return Not Me.PremutoAnnulla
   End Function

   Private Sub ButtonChiudi_Click(ByVal sender As System.Object,
                                  ByVal e As System.EventArgs) Handles ButtonChiudi.Click
      Dim Sp As New StoredProcedures.SP(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut)

      'Ottengo i dati della riparazione
      Me.SIDRiparazione = Me.OggettoChiusura.SIDRiparazioneCorrente
      Me.NoteRiparazione = Trim(Me.OggettoChiusura.NoteRiparazioneCorrente)

      ' Empty GUIDs are passed in three slots and False as the flag; success or failure is read
      ' afterwards from Sp.ErroreProcedura rather than from a return value.
      Call Sp.SPChiamataChiudi(Me.NomeServer, Me.NomeDataBase, False,
                                Me.SIDOrganizzazione, GUID_NULLO, Me.AnnoRiferimento, Me.NumeroChiamata,
                                Me.SIDRiparazione, GUID_NULLO, GUID_NULLO,
                                Me.NoteRiparazione)


      If Not Sp.ErroreProcedura Then
         Me.PremutoAnnulla = False
         Me.Close()
      Else
         ' Only error number 1001 triggers the retry through SPChiamataChiudiPropria with the same
         ' organization, year, call, repair and notes; any other error is shown to the user and
         ' the dialog stays open for another attempt.
         If Sp.NumeroErroreProcedura = 1001 Then
            Call Sp.SPChiamataChiudiPropria(Me.NomeServer, Me.NomeDataBase,
                           Me.SIDOrganizzazione, Me.AnnoRiferimento, Me.NumeroChiamata,
                           Me.SIDRiparazione,
                           Me.NoteRiparazione)
            If Not Sp.ErroreProcedura Then
               Me.PremutoAnnulla = False
               Me.Close()
            Else
               MsgBox(Sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End If
         Else
            MsgBox(Sp.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
         End If
      End If

      Exit Sub
   End Sub

   Private Sub ButtonAnnulla_Click(ByVal sender As System.Object,
                                   ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

      ' Changes no state, so PremutoAnnulla stays True and the dialog reports cancellation.
      Exit Sub
   End Sub


   Private Sub ButtonHelp_Click(ByVal sender As System.Object,
                                 ByVal e As System.EventArgs) Handles ButtonHelp.Click
      Dim HD30 As New StoredProcedures.Help35
      Dim MyModuliComuni As New ModuliComuni.ModuliComuni(30)
      Call MyModuliComuni.ShowHelp(Me, HD30.HelpFile, CStr(HelpNavigator.Topic), HD30.TPHelpDeskTicketChiusura)
   End Sub

#End Region

#Region " Istruzioni di caricamento delle form "

   Private Sub FormChiusuraChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

      'Globalizzazione dell'interfaccia grafica
      Me.GlobalizzaControlli()
      'Gestione ordine di Tab in tutti i controlli attivabili
      Dim NumberOfTab As Integer = 0
      ' Tab order runs Help (0), Chiudi (1), Annulla (2).
      Me.ButtonHelp.TabIndex = NumberOfTab : NumberOfTab += 1
      Me.ButtonChiudi.TabIndex = NumberOfTab : NumberOfTab += 1
      Me.ButtonAnnulla.TabIndex = NumberOfTab
   End Sub

#End Region

   Public Sub GlobalizzaControlli()
      Me.Text = My.Resources.Resources.Chiusura_chiamata
      Me.ButtonChiudi.Text = My.Resources.Resources.Chiudi
      Me.ButtonAnnulla.Text = My.Resources.Resources.Annulla
   End Sub

End Class
