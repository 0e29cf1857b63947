' Approves or disapproves, one by one, a batch of items identified by GUID for one connector, and
' shows progress in a modal dialog. ShowDialogConDati stores the connection details, the list, the
' mode and the shared notes in the form's fields, sets the title and opens the dialog. The Shown
' event then runs ApprovaDisapprovaElementi, which walks the list, reports each failure, shows a
' summary and closes the form. The Close button and the loop share two flags: one asks the loop to
' stop, the other tells the button whether to ask for confirmation.
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures.SP

Public Class FormElencoConnettoreOpenListaDiApprovazioneApprovazioneMultipla

    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Short
    Private GUIDConnettore_internal As Guid
    ''' <summary>
    ''' Read by the string keys "0", "1", … up to Count - 1, so callers must key it that way, with
    ''' Guid values.
    ''' </summary>
    Private ListaOggettiDaApprovareODisapprovare_internal As SortedList
    Private TipoApprovazioneElementi_internal As TipoApprovazioneElementi
    Private NoteApprovazioneComuni_internal As String = ""
    Private ColonnaDescrizioneOperazione As DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Starts True so that pressing Close while the loop runs asks for confirmation; it becomes
    ''' False only after the summary message.
    ''' </summary>
    Private SwProceduraInCorso As Boolean = True
    Private SwInterrompiProcedura As Boolean = False


    ''' <summary>
    ''' Use this instead of a plain ShowDialog, because the loop reads these fields once Shown
    ''' fires. A mode not listed in the Select leaves the title unchanged.
    ''' </summary>
    Friend Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal GUIDConnettore As Guid, ByVal TipoApprovazioneElementi As TipoApprovazioneElementi, ByVal ListaOggettiDaApprovareODisapprovare As SortedList, ByVal NoteApprovazioneComuni As String)

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        GUIDConnettore_internal = GUIDConnettore
        TipoApprovazioneElementi_internal = TipoApprovazioneElementi
        ListaOggettiDaApprovareODisapprovare_internal = ListaOggettiDaApprovareODisapprovare
        NoteApprovazioneComuni_internal = NoteApprovazioneComuni

        Select Case TipoApprovazioneElementi_internal
            Case TipoApprovazioneElementi.APPROVA_OGGETTI_HARDWARE, TipoApprovazioneElementi.APPROVA_POSTAZIONI
                Me.Text = My.Resources.Approvazione_degli_elementi_in_corso
            Case TipoApprovazioneElementi.DISAPPROVA_OGGETTI_HARDWARE, TipoApprovazioneElementi.DISAPPROVA_POSTAZIONI
                Me.Text = My.Resources.Disapprovazione_degli_elementi_in_corso
        End Select

        Me.ShowDialog()

    End Sub


    Private Sub FormElencoConnettoreOpenListaDiApprovazioneApprovazioneMultipla_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

    End Sub

    ''' <summary>
    ''' Running here rather than in Load lets the dialog appear before the long loop begins.
    ''' </summary>
    Private Sub FormElencoConnettoreOpenListaDiApprovazioneApprovazioneMultipla_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ApprovaDisapprovaElementi()

    End Sub

    Sub GlobalizzaControlli()

        ButtonChiudi.Text = My.Resources.Chiudi

    End Sub

    Sub ApprovaDisapprovaElementi()

        Dim i As Integer = 0
        Dim NumElementiConErrore As Integer = 0
        Dim NumElementiSenzaErrore As Integer = 0

        ' Value is set to the index i, so Maximum is Count - 1 and the last item fills the bar.
        ' For 5 items, Maximum is 4 and Value goes 0 to 4. With an empty list, Math.Max keeps
        ' Maximum at 0 and the loop never runs.
        ProgressBarApprovazione.Maximum = Math.Max(0, ListaOggettiDaApprovareODisapprovare_internal.Count - 1)
        ProgressBarApprovazione.Value = 0

        Dim GUIDOggettoDaApprovareODisapprovare As Guid

        ' A single instance serves every call, and its error properties are read after each call.
        With New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

            For i = 0 To ListaOggettiDaApprovareODisapprovare_internal.Count - 1

                ' Lets a click on Close be handled between items. Because the flag is checked
                ' before the call, once it is set the current item is not processed.
                Application.DoEvents()

                ProgressBarApprovazione.Value = i

                If SwInterrompiProcedura = True Then
                    Exit For
                End If

                GUIDOggettoDaApprovareODisapprovare = CType(ListaOggettiDaApprovareODisapprovare_internal.Item(i.ToString), Guid)

                Select Case TipoApprovazioneElementi_internal
                    Case TipoApprovazioneElementi.APPROVA_OGGETTI_HARDWARE
                        .SPConnettoreApprovaAggiornamentoOggettoHardware(NomeServer_internal, NomeDataBase_internal, False, GUIDConnettore_internal, GUIDOggettoDaApprovareODisapprovare, NoteApprovazioneComuni_internal)
                    Case TipoApprovazioneElementi.APPROVA_POSTAZIONI
                        .SPConnettoreApprovaAggiornamentoPostazione(NomeServer_internal, NomeDataBase_internal, False, GUIDConnettore_internal, GUIDOggettoDaApprovareODisapprovare, NoteApprovazioneComuni_internal)
                    Case TipoApprovazioneElementi.DISAPPROVA_OGGETTI_HARDWARE
                        .SPConnettoreDisapprovaAggiornamentoOggettoHardware(NomeServer_internal, NomeDataBase_internal, False, GUIDConnettore_internal, GUIDOggettoDaApprovareODisapprovare, NoteApprovazioneComuni_internal)
                    Case TipoApprovazioneElementi.DISAPPROVA_POSTAZIONI
                        .SPConnettoreDisapprovaAggiornamentoPostazione(NomeServer_internal, NomeDataBase_internal, False, GUIDConnettore_internal, GUIDOggettoDaApprovareODisapprovare, NoteApprovazioneComuni_internal)
                End Select

                ' A failure shows a blocking message but does not stop the loop, which goes on
                ' with the next item.
                If .ErroreProcedura Then
                    NumElementiConErrore += 1
                    MsgBox(.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    NumElementiSenzaErrore += 1
                End If

            Next

        End With

        ' The summary is shown even after an interruption, so the counts cover only the items that
        ' were processed. For example, 10 items with 2 failures report 8 done and 2 not done.
        Select Case TipoApprovazioneElementi_internal
            Case TipoApprovazioneElementi.APPROVA_OGGETTI_HARDWARE, TipoApprovazioneElementi.APPROVA_POSTAZIONI
                If NumElementiConErrore = 0 Then
                    MsgBox(My.Resources.La_procedura_è_terminata & ". " & CStr(NumElementiSenzaErrore) + " " & My.Resources.elementi_sono_stati_approvati)
                Else
                    MsgBox(My.Resources.La_procedura_è_terminata & ". " & CStr(NumElementiSenzaErrore) + " " & My.Resources.elementi_sono_stati_approvati & ". " & CStr(NumElementiConErrore) + " " & My.Resources.elementi_non_sono_stati_approvati)
                End If

            Case TipoApprovazioneElementi.DISAPPROVA_OGGETTI_HARDWARE, TipoApprovazioneElementi.DISAPPROVA_POSTAZIONI
                If NumElementiConErrore = 0 Then
                    MsgBox(My.Resources.La_procedura_è_terminata & ". " & CStr(NumElementiSenzaErrore) + " " & My.Resources.elementi_sono_stati_disapprovati)
                Else
                    MsgBox(My.Resources.La_procedura_è_terminata & ". " & CStr(NumElementiSenzaErrore) + " " & My.Resources.elementi_sono_stati_disapprovati & ". " & CStr(NumElementiConErrore) + " " & My.Resources.elementi_non_sono_stati_disapprovati)
                End If

        End Select

        SwProceduraInCorso = False

        Me.Close()

    End Sub


    ''' <summary>
    ''' Once the procedure has finished, the form closes without asking. Answering No leaves the
    ''' loop running.
    ''' </summary>
    Private Sub ButtonChiudi_Click(sender As Object, e As EventArgs) Handles ButtonChiudi.Click

        Dim ChiediConfermaChiusuraForm As MsgBoxResult = vbYes

        If SwProceduraInCorso Then
            ChiediConfermaChiusuraForm = MsgBox(My.Resources.Vuoi_fermare_la_procedura, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
        End If

        If ChiediConfermaChiusuraForm = vbYes Then
            ' Setting this flag makes the loop leave at its next check, after the DoEvents call.
            SwInterrompiProcedura = True
            Me.Close()
        End If

    End Sub

End Class
