' Closes a help-desk call from a modal dialog. ShowDialogConDati stores the connection and call
' identifiers in private fields, has the embedded OggettoChiusura control load the call's data,
' and shows the dialog only if that control reports a repair type. ButtonChiudi_Click reads the
' chosen repair and notes back from the control and runs the closing stored procedure, switching
' to a second procedure on error 1001. Those fields must be set before either button handler runs,
' and PremutoAnnulla_internal carries the outcome back as the function's return value.
Option Explicit On
Option Infer Off

''' <summary>
''' Form chiamata dall'app Windows se la chiusura chiamata non e configurata pr ora
''' </summary>
Public Class FormChiusuraChiamata250

#Region "Proprieta parametro"

    Private FormatoDataOraLunga_internal As String
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Int16
    Private VersioneDataBase_internal As System.Version
    Private SIDOrganizzazione_internal As Guid
    ''' <summary>
    ''' These fields are filled only by ShowDialogConDati; the year and call number arrive as Short
    ''' and Integer and are widened to Integer and Long here.
    ''' </summary>
    Private AnnoRiferimento_internal As Integer
    Private NumeroChiamata_internal As Long
    Private LoginOperatoreChiusura_internal As String
    Private DataChiusura_internal As DateTime

#End Region

    ''' <summary>
    ''' Returns True only when a closing procedure succeeded, because only ButtonChiudi_Click clears
    ''' PremutoAnnulla_internal; cancelling, closing the window or skipping the dialog all return
    ''' False.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                      ByVal NomeDataBase As String, _
                                      ByVal ConnectionTimeOut As Int16, _
                                      ByVal VersioneDatabase As System.Version, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal AnnoRiferimento As Short, _
                                      ByVal NumeroChiamata As Integer, _
                                      ByVal FormatoDataOraLunga As String) As Boolean
        'Assegnazione parametri in property
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        VersioneDataBase_internal = VersioneDatabase
        FormatoDataOraLunga_internal = FormatoDataOraLunga

        SIDOrganizzazione_internal = SIDOrganizzazione
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata

        'Carica i dati del controllo
        OggettoChiusura.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, AnnoRiferimento_internal, NumeroChiamata_internal, FormatoDataOraLunga_internal)

        ' When the control flags that there is no repair type, the dialog is never shown and the
        ' caller gets False.
        If OggettoChiusura.SwErroreNessunTipoRiparazione = False Then
            ShowDialog()
        Else
            Close()
        End If

        Return Not PremutoAnnulla_internal
    End Function

    Private SIDRiparazione_internal As Guid
    Private DescrizioneRiparazione_internal As String
    Private NoteRiparazione_internal As String

    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        ' A new SP object is built on each click from the stored connection fields.
        Dim SPChiamata As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        SIDRiparazione_internal = OggettoChiusura.SIDRiparazioneCorrente
        ' The notes are trimmed so that leading or trailing blanks are not saved with the closure.
        NoteRiparazione_internal = Trim(OggettoChiusura.NoteRiparazioneCorrente)

        'Chiusura chiamata
        SPChiamata.SPChiamataChiudi(NomeServer_internal, _
                                    NomeDataBase_internal, _
                                    False, _
                                    SIDOrganizzazione_internal, _
                                    ModuloFunzioni.GUID_NULLO, _
                                    AnnoRiferimento_internal, _
                                    NumeroChiamata_internal, _
                                    SIDRiparazione_internal, _
                                    ModuloFunzioni.GUID_NULLO, _
                                    ModuloFunzioni.GUID_NULLO, _
                                    NoteRiparazione_internal)

        If SPChiamata.ErroreProcedura = False Then
            ' Code 3 comes with a successful closure: it signals that the parent call was
            ' reactivated, and the user is told this before the form closes.
            If SPChiamata.NumeroErroreProcedura = 3 Then
                MsgBox(My.Resources.Attenzione_questa_era_l_ultima_chiamata_figlia_aperta_per_cui_è_stata_riattivata_la_chiamata_madre_numero & " " & NumeroChiamata_internal & "/" & AnnoRiferimento_internal, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If

            PremutoAnnulla_internal = False

            Close()
        Else
            'Si controlla se non ci sono chiamate aperte: e' necessario effettuare la chiusura
            'della chiamata con minor priorita (+1) 
            If SPChiamata.NumeroErroreProcedura = 1001 Then
                ' The alternative procedure is called with the same call, repair and notes; only
                ' its own error flag decides whether the form closes.
                SPChiamata.SPChiamataChiudiPropria(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, AnnoRiferimento_internal, NumeroChiamata_internal, SIDRiparazione_internal, NoteRiparazione_internal)

                If SPChiamata.ErroreProcedura = False Then
                    PremutoAnnulla_internal = False

                    Close()
                Else
                    MsgBox(SPChiamata.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If
            Else
                ' Any other error leaves the form open, so the user can change the repair or
                ' cancel.
                MsgBox(SPChiamata.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts as True, so every way out of the dialog except a successful closure reports
    ''' cancellation to ShowDialogConDati.
    ''' </summary>
    Private PremutoAnnulla_internal As Boolean = True
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim SPHelp As New LanleRix.StoredProcedures.Help35
        ' Opens the help topic for ticket closure, taken from the Help35 object, with the form as
        ' the owner window.
        Dim obj As New LanleRix.ModuliComuni.ModuliComuni(30)

        'Visualizza l'help
        obj.ShowHelp(Me, _
                     SPHelp.HelpFile, _
                     HelpNavigator.Topic, _
                     SPHelp.TPHelpDeskTicketChiusura)
    End Sub

    Private Sub FormChiusuraChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Globalizza controlli
        GlobalizzaControlli()

        ' The tab order is Help, then Chiudi, then Annulla, with indexes 0, 1 and 2.
        Dim TabIndex As Int32

        'TabIndex
        TabIndex = 0

        ButtonHelp.TabIndex = TabIndex
        TabIndex += 1

        ButtonChiudi.TabIndex = TabIndex
        TabIndex += 1

        ButtonAnnulla.TabIndex = TabIndex
    End Sub

    Public Sub GlobalizzaControlli()
        ' The caption and the two action buttons take their text from resources; the Help button
        ' keeps its designer text.
        Me.Text = My.Resources.Chiusura_chiamata

        ButtonChiudi.Text = My.Resources.Chiudi
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub
End Class
