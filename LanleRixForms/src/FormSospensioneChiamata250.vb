' Lets the user suspend a call chosen by organization, year and number, using a modal form.
' ShowDialogConDati stores the connection and call data in the fields, loads the suspension
' control, and shows the form only if at least one suspension type exists. ButtonSospendi_Click
' reads the chosen suspension and notes from the control and calls the suspend stored procedure,
' with a second procedure as a fallback. The shared PremutoAnnulla_internal flag carries the
' outcome back to ShowDialogConDati once the dialog closes.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports Microsoft.VisualBasic.Interaction

Public Class FormSospensioneChiamata250

#Region "Proprieta' Interne"
    Private FormatoDataOraLunga_internal As String
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Int16
    Private VersioneDataBase_internal As Version
    Private SIDOrganizzazione_internal As Guid
    Private AnnoRiferimento_internal As Int16
    Private NumeroChiamata_internal As Integer
    Private LoginOperatoreSospensione_internal As String
    Private DataSospensione_internal As Date
    Private SIDSospensione_internal As Guid
    Private DescrizioneSospensione_internal As String
    Private NoteSospensione_internal As String
    ''' <summary>
    ''' Starts True, so any close other than a successful suspension makes ShowDialogConDati return
    ''' False. That covers Annulla, the window's close box, and the case with no suspension types.
    ''' Only the success paths in ButtonSospendi_Click set it to False.
    ''' </summary>
    Private PremutoAnnulla_internal As Boolean = True
#End Region

#Region "Funzioni/Sub NON Condivisi"
    ''' <summary>
    ''' The fields must be filled before CaricaDati and ShowDialog, because ButtonSospendi_Click
    ''' reads them later. Returns True only when a suspension was saved.
    ''' </summary>
    Public Function ShowDialogConDati(Server As String, DataBase As String, ConnTimeOut As Int16, VersioneDB As Version,
                                      Organizzazione As Guid, Anno As Int16, Chiamata As Integer, LongDateTimeFormat As String) As Boolean

        NomeServer_internal = Server
        NomeDataBase_internal = DataBase
        ConnectionTimeOut_internal = ConnTimeOut
        VersioneDataBase_internal = VersioneDB
        FormatoDataOraLunga_internal = LongDateTimeFormat
        SIDOrganizzazione_internal = Organizzazione
        AnnoRiferimento_internal = Anno
        NumeroChiamata_internal = Chiamata

        ControlloSospensione250.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
                                           AnnoRiferimento_internal, NumeroChiamata_internal, FormatoDataOraLunga_internal)


        '-- Se c'è almeno una sospensione con descrizione apro la form, altrimenti esco
        If Not ControlloSospensione250.SwErroreNessunTipoSospensione Then
            ShowDialog()
        Else
            ' The form is never shown here, and PremutoAnnulla_internal keeps its initial True, so
            ' the caller gets False.
            Close()
        End If

        Return Not PremutoAnnulla_internal
    End Function

    Private Sub ButtonSospendi_Click(sender As Object, e As EventArgs) Handles ButtonSospendi.Click
        Dim SPProva As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        SIDSospensione_internal = ControlloSospensione250.SIDSospensioneCorrente
        ' Notes are trimmed, so surrounding blanks are not saved.
        NoteSospensione_internal = Trim(ControlloSospensione250.NoteSospensioneCorrenti)

        SPProva.SPChiamataSospendi(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, GUID_NULLO,
                                   AnnoRiferimento_internal, NumeroChiamata_internal, SIDSospensione_internal, NoteSospensione_internal, False)

        If Not SPProva.ErroreProcedura Then
            PremutoAnnulla_internal = False
            Close()
        Else
            ' Only error number 1001 from the general procedure triggers a second attempt through
            ' SPChiamataSospendiPropria with the same call and suspension data. Any other error is
            ' shown, and the form stays open so the user can retry or cancel.
            If SPProva.NumeroErroreProcedura = 1001 Then
                SPProva.SPChiamataSospendiPropria(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, AnnoRiferimento_internal,
                                                  NumeroChiamata_internal, SIDSospensione_internal, NoteSospensione_internal)

                If Not SPProva.ErroreProcedura Then
                    PremutoAnnulla_internal = False
                    Close()
                Else
                    MsgBox(SPProva.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(SPProva.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        Dim HP30 As New Help35
        Dim ModComWin As New Global.LanleRix.ModuliComuni.ModuliComuni(30)

        ModComWin.ShowHelp(Me, HP30.HelpFile, CStr(HelpNavigator.Topic), HP30.TPHelpDeskTicketSospensione)
    End Sub

    Private Sub FormSospensioneChiamata_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        '-- Imposto l'ordine di tabulazione
        Dim Ordine As Int32 = 0
        ButtonHelp.TabIndex = Ordine
        Ordine += 1
        ButtonSospendi.TabIndex = Ordine
        Ordine += 1
        ButtonAnnulla.TabIndex = Ordine
    End Sub
#End Region

#Region "Funzioni/Sub Condivisi"
    ''' <summary>
    ''' Sets the caption and button texts from the resource strings. It is called from Load before
    ''' the form is displayed.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Text = My.Resources.Sospensione_ticket
        ButtonSospendi.Text = My.Resources.Sospendi
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub
#End Region

End Class
