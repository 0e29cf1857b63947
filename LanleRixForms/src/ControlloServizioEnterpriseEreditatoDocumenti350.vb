' A user control that shows and manages the documents attached to an enterprise service, handing
' all data work to the ElencoDocumenti list. CaricaDati stores the connection details and the
' organization, service-group and service identifiers, then renders at once only when the
' inherited render-pending flag is set. RenderizzaControllo loads the list once per CaricaDati
' call, guarded by the rendered flag that CaricaDati clears. The add button passes the stored
' identifiers; refresh and delete act on the list's own state.
Option Explicit On
Option Strict On
Option Infer Off

Public Class ControlloServizioEnterpriseEreditatoDocumenti350
    Inherits _ControlloOggettoGenerico350

    ''' <summary>
    ''' Identifiers kept from CaricaDati and forwarded unchanged to the load and add calls on
    ''' ElencoDocumenti.
    ''' </summary>
    Private SIDGruppoDiServizi_internal As Guid
    Private SIDServizioEnterprise_internal As Guid

    Public Sub CaricaDati(ByVal NomeServer As String,
                          ByVal NomeDatabase As String,
                          ByVal ConnectionTimeOut As Int16,
                          ByVal SIDOrganizzazione As Guid,
                          ByVal SIDGruppoDiServizi As Guid,
                          ByVal SIDServizioEnterprise As Guid)

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Marking data as loaded but not rendered makes the next RenderizzaControllo reload the
        ' list with these new identifiers.
        SwControlloInCaricamento_inherited = True
        SwDatiCaricati_inherited = True
        SwControlloRenderizzato_inherited = False

        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDGruppoDiServizi_internal = SIDGruppoDiServizi
        SIDServizioEnterprise_internal = SIDServizioEnterprise

        ' An empty service identifier disables the control, but loading still finishes and
        ' rendering can still run.
        If SIDServizioEnterprise_internal = GUID_NULLO Then
            ControlloAbilitato = False
        End If

        SwControlloInCaricamento_inherited = False

        ' When the flag is not set, the list stays empty until RenderizzaControllo is called from
        ' elsewhere.
        If SwControlloDaRenderizzare_inherited = True Then
            RenderizzaControllo()
        End If

    End Sub
    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()

        SwControlloInCaricamento_inherited = True

        ' Before CaricaDati has run, only the not-initialized label is shown and no database call
        ' is made.
        If SwDatiCaricati_inherited = False Then
            LabelControlloNonInizializzato.Visible = True
        Else
            LabelControlloNonInizializzato.Visible = False

            ' Setting the flag first means repeated render calls skip the database load until
            ' CaricaDati clears it again.
            If SwControlloRenderizzato_inherited = False Then

                SwControlloRenderizzato_inherited = True

                If SwDebug = True Then
                    MsgBox("Render! " & Me.Name)
                End If

                ElencoDocumenti.CaricaDocumentiServizioEnterprise(NomeServer_inherited,
                                                                  NomeDatabase_inherited,
                                                                  ConnectionTimeOut_inherited,
                                                                  SIDOrganizzazione_inherited,
                                                                  SIDGruppoDiServizi_internal,
                                                                  SIDServizioEnterprise_internal)

            End If
        End If

        SwControlloInCaricamento_inherited = False

    End Sub
    Public Overrides Sub SetFocusIniziale()
        MyBase.SetFocusIniziale()
        ElencoDocumenti.Focus()
    End Sub

#Region " *********************************** GESTIONE FORM *********************************** "

    Private Sub ControlloEreditatoPostazioneDatiRentador350_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        LabelDescrizioneTabellaDocumenti.BackColor = Color.Transparent

        ' Tab order runs from 0 to 3: list, add, refresh, delete.
        Dim TabIndex_ As Int32 = 0

        ElencoDocumenti.TabIndex = TabIndex_
        TabIndex_ += 1
        ButtonAggiungiDocumento.TabIndex = TabIndex_
        TabIndex_ += 1
        ButtonAggiornaListaDocumenti.TabIndex = TabIndex_
        TabIndex_ += 1
        ButtonEliminaDocumento.TabIndex = TabIndex_

    End Sub
    Private Sub GlobalizzaControlli()
        LabelDescrizioneTabellaDocumenti.Text = My.Resources.Lista_dei_documenti_allegati
    End Sub

#End Region

    Private Sub ButtonAggiungiDocumento_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAggiungiDocumento.Click
        ' The add call gets the same identifiers as the initial load, so new documents attach to
        ' the service shown.
        ElencoDocumenti.AggiungiDocumentoAServizioEnterprise(NomeServer_inherited,
                                                             NomeDatabase_inherited,
                                                             ConnectionTimeOut_inherited,
                                                             SIDOrganizzazione_inherited,
                                                             SIDGruppoDiServizi_internal,
                                                             SIDServizioEnterprise_internal)
    End Sub

    ''' <summary>
    ''' No identifiers are passed, so this relies on the list having been loaded by
    ''' RenderizzaControllo first.
    ''' </summary>
    Private Sub ButtonAggiornaListaDocumenti_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAggiornaListaDocumenti.Click
        ElencoDocumenti.AggiornaListaDocumenti()
    End Sub

    ''' <summary>
    ''' Deletion targets whatever row is currently selected in the list.
    ''' </summary>
    Private Sub ButtonEliminaDocumento_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEliminaDocumento.Click
        ElencoDocumenti.EliminaDocumentoSelezionatoDaServizioEnterprise()
    End Sub

End Class
