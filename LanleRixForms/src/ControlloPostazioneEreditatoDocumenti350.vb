''' <summary>
''' A user control that lists the documents attached to one workstation, identified by a GUID, and
''' lets the user add or delete them. CaricaDati stores the connection settings and the organization
''' and workstation GUIDs, then sets the flags to "data loaded, not yet rendered".
''' RenderizzaControllo then fills the document list from those stored values. The add and delete
''' buttons reuse the same stored values.
''' </summary>
Public Class ControlloPostazioneEreditatoDocumenti350

    ''' <summary>
    ''' Workstation GUID set by CaricaDati and passed to every document list call that takes one; it
    ''' is an empty GUID until CaricaDati runs.
    ''' </summary>
    Private SIDPostazione_internal As Guid

    Public Overloads Sub CaricaDati(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short, SIDOrganizzazione As Guid, SIDPostazione As Guid)

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        SwControlloInCaricamento_inherited = True
        SwDatiCaricati_inherited = True
        ' Clearing the rendered flag lets the next RenderizzaControllo reload the list for the
        ' newly given workstation.
        SwControlloRenderizzato_inherited = False

        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDPostazione_internal = SIDPostazione

        ' A null workstation GUID only disables the control; the values are still stored and
        ' loading goes on.
        If (SIDPostazione_internal = ModuloFunzioni.GUID_NULLO) Then ControlloAbilitato = False

        SwControlloInCaricamento_inherited = False

        ' Renders at once only when the inherited to-render flag was already set.
        If SwControlloDaRenderizzare_inherited Then RenderizzaControllo()

    End Sub

    Public Overrides Sub RenderizzaControllo()

        Call MyBase.RenderizzaControllo()

        SwControlloInCaricamento_inherited = True

        If Not SwDatiCaricati_inherited Then
            LabelControlloNonInizializzato.Visible = True
        Else
            LabelControlloNonInizializzato.Visible = False
            ' This flag makes the list load at most once per CaricaDati call; later renders only
            ' update the label.
            If SwControlloRenderizzato_inherited = False Then
                SwControlloRenderizzato_inherited = True

                If SwDebug Then MsgBox("Render! " & Name)

                ElencoDocumenti.CaricaDocumentiPostazione(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDPostazione_internal)
            End If
        End If

        SwControlloInCaricamento_inherited = False

    End Sub

    Public Overrides Sub SetFocusIniziale()

        MyBase.SetFocusIniziale()

        ElencoDocumenti.Focus()

    End Sub

    Private Sub ControlloEreditatoPostazioneDatiRentador350_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        LabelDescrizioneTabellaDocumenti.BackColor = Color.Transparent

        ' Tab order runs list, add button, delete button, as indexes 0, 1 and 2.
        Dim TabIndex As Integer = 0
        ElencoDocumenti.TabIndex = TabIndex
        TabIndex += 1
        ButtonAggiungiDocumento.TabIndex = TabIndex
        TabIndex += 1
        ButtonEliminaDocumento.TabIndex = TabIndex

    End Sub

    Private Sub GlobalizzaControlli()

        LabelDescrizioneTabellaDocumenti.Text = My.Resources.Lista_dei_documenti_allegati

    End Sub

    Private Sub ButtonAggiungiDocumento_Click(sender As Object, e As EventArgs) Handles ButtonAggiungiDocumento.Click

        ElencoDocumenti.AggiungiDocumentoAPostazione(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDPostazione_internal)

    End Sub

    Private Sub ButtonEliminaDocumento_Click(sender As Object, e As EventArgs) Handles ButtonEliminaDocumento.Click

        ElencoDocumenti.EliminaDocumentoSelezionatoDaPostazione()

    End Sub

End Class
