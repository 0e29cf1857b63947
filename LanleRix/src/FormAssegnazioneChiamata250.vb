''' <summary>
''' Shows a modal dialog for assigning a help-desk call to an operator, hosting a
''' ControlloAssegnazione control that loads the call and performs the assignment. A caller invokes
''' ShowDialogConDati, which stores the connection settings and call key, hands them to the control,
''' then blocks in ShowDialog. The form tracks one flag, PremutoAnnulla, which is raised before the
''' dialog opens and cleared only when the control reports a completed assignment, either through
''' the Assegna button or through its AssegnazioneAvvenuta event. The control's ValoriModificati
''' event keeps the Assegna button caption in step with whether the call is already assigned.
''' </summary>
Public Class FormAssegnazioneChiamata250

#Region "Variabili"
    ''' <summary>
    ''' Guards InizializzaControllo so that server, database and timeout are stored only on the
    ''' first call; later calls leave the earlier values in place.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False

    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private VersioneDataBase As Version
    Private SIDOrganizzazione As Guid
    Private SIDOperatoreAssegnato As Guid
    Private AnnoRiferimento As Integer,
                            NumeroChiamata As Long
    Private SIDOperatore As Guid,
                            DescrizioneOperatore As String,
                            LoginOperatore As String
    Private PremutoAnnulla As Boolean = False

#End Region

#Region "Metodi"

    Private Sub InizializzaControllo(ByVal NomeServer As String,
                                     ByVal NomeDatabase As String,
                                     ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato Then
            SwControlloInizializzato = True
            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
        End If
    End Sub

#End Region

#Region "Funzioni"
    Public Function ShowDialogConDati(ByVal NomeServer As String,
                                      ByVal NomeDataBase As String,
                                      ByVal ConnectionTimeOut As Short,
                                      ByVal VersioneDatabase As Version,
                                      ByVal SIDOrganizzazione As Guid,
                                      ByVal AnnoRiferimento As Short,
                                      ByVal NumeroChiamata As Integer) As Boolean

        'Inizializzo il controllo
        Call InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)



        Me.VersioneDataBase = VersioneDatabase
        Me.SIDOrganizzazione = SIDOrganizzazione
        ' The Short year and Integer call number widen into the Integer and Long fields without
        ' loss.
        Me.AnnoRiferimento = AnnoRiferimento
        Me.NumeroChiamata = NumeroChiamata

        'Carico i dati
        Me.ControlloAssegnazione.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, VersioneDatabase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)

        ' Assumed cancelled until proven otherwise: any way of closing the dialog other than a
        ' successful assignment, such as Annulla or the window's close box, leaves this True so
        ' the function returns False.
        Me.PremutoAnnulla = True
        Me.ShowDialog()

        Return Not Me.PremutoAnnulla
    End Function

    Private Sub ButtonAssegna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAssegna.Click
        ' The dialog closes only when the control's stored procedure reports success; on False the
        ' form stays open so the user can retry or cancel.
        If ControlloAssegnazione.SPChiamataAssegna() Then
            Me.PremutoAnnulla = False
            Me.Close()
        End If
    End Sub
    Private Sub OggettoAssegnazione_AssegnazioneAvvenuta() Handles ControlloAssegnazione.AssegnazioneAvvenuta
        Me.PremutoAnnulla = False
        Me.Close()
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object,
                                 ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim HD30 As New StoredProcedures.Help35
        Dim MyModuliComuni As New ModuliComuni.ModuliComuni(30)
        Call MyModuliComuni.ShowHelp(Me, HD30.HelpFile, CStr(HelpNavigator.Topic), HD30.TPHelpDeskTicketAssegnazione)
    End Sub
#End Region

#Region " Istruzioni di caricamento delle form "

    Private Sub FormAssegnazioneChiamata_Load(ByVal sender As Object,
                                               ByVal e As System.EventArgs) Handles MyBase.Load
        'Globalizzazione dell'interfaccia grafica
        Me.GlobalizzaControlli()
        'Gestione ordine di Tab in tutti i controlli attivabili
        Dim NumberOfTab As Integer = 0
        ' Tab order runs Help (0), Assegna (1), Annulla (2).
        Me.ButtonHelp.TabIndex = NumberOfTab : NumberOfTab += 1
        Me.ButtonAssegna.TabIndex = NumberOfTab : NumberOfTab += 1
        Me.ButtonAnnulla.TabIndex = NumberOfTab
    End Sub

#End Region

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Assegnazione_chiamata
        Me.ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub

    Private Sub OggettoAssegnazione_Load(sender As Object, e As EventArgs) Handles ControlloAssegnazione.Load
    End Sub

    ''' <summary>
    ''' Assegna gets no caption in GlobalizzaControlli; it is set here each time the control's
    ''' values change, reading Assegna for an unassigned call and Riassegna for one already
    ''' assigned.
    ''' </summary>
    Private Sub OggettoAssegnazione_ValoriModificati() Handles ControlloAssegnazione.ValoriModificati
        If Not Me.ControlloAssegnazione.ChiamataAssegnata Then
            Me.ButtonAssegna.Text = My.Resources.Resources.Assegna
        Else
            Me.ButtonAssegna.Text = My.Resources.Resources.Riassegna
        End If
    End Sub
End Class
