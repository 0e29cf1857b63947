Imports System.Windows.Forms

Public Class ControlloOggettoHardwareEreditatoDocumenti350

    Inherits LanleRix.Forms._ControlloOggettoGenerico350

#Region "Variabili private"

    Private SIDHardware_internal As System.Guid
    Private SwDisabilitatoSenzaOggetto_internal As Boolean

#End Region


#Region "Metodi esposti"

    Public Sub CaricaDati(ByVal NomeServer As String, _
                            ByVal NomeDatabase As String, _
                            ByVal ConnectionTimeOut As Short, _
                            ByVal SIDOrganizzazione As System.Guid, _
                            ByVal SIDHardware As System.Guid)
        ' Parametri di connessione
        Me.InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Valorizza le variabili
        Me.SwControlloInCaricamento_inherited = True
        ' If CaricaDati is never called, this stays False and rendering shows
        ' LabelControlloNonInizializzato instead of the list.
        Me.SwDatiCaricati_inherited = True
        ' Resetting this flag makes the next RenderizzaControllo reload the document list, so a
        ' new hardware item never shows the previous item's documents.
        Me.SwControlloRenderizzato_inherited = False

        ' Il SIDOrganizzazione viene passato dal chiamante
        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        ' Il SIDHardware viene passato dal chiamante
        Me.SIDHardware_internal = SIDHardware

        ' Se è la prima volta che carico quest' oggetto i suoi dati sono nulli, quindi non mi devo sorprendere:
        If Me.SIDHardware_internal = ModuloFunzioni.GUID_NULLO Then
            ' With an empty identifier there are no documents to show or attach, so the panel is
            ' disabled.
            Me.ControlloAbilitato = False
            Me.SwDisabilitatoSenzaOggetto_internal = True
        ElseIf Me.SwDisabilitatoSenzaOggetto_internal Then
            ' Only the disabling done above for an empty identifier is undone; a container that
            ' disabled the panel (failed load) keeps it disabled.
            Me.ControlloAbilitato = True
            Me.SwDisabilitatoSenzaOggetto_internal = False
        End If

        ' This must be cleared before the deferred render below, which sets and clears the flag
        ' itself.
        Me.SwControlloInCaricamento_inherited = False

        ' Il controllo e' stato renderizzato prima che i suoi dati venissero caricati: 
        If Me.SwControlloDaRenderizzare_inherited = True Then
            ' CaricaDati arrived after a render request, so the pending render runs now.
            Me.RenderizzaControllo()
        End If

    End Sub

    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()

        Me.SwControlloInCaricamento_inherited = True

        ' Verifica dei caricamenti:
        If Not Me.SwDatiCaricati_inherited Then
            ' Dati non caricati correttamente:
            Me.LabelControlloNonInizializzato.Visible = True

        Else
            ' Nascondo l' eventuale label di errore:
            Me.LabelControlloNonInizializzato.Visible = False

            ' The list is loaded only on the first render after CaricaDati. Later renders only
            ' toggle the error label.
            If Not Me.SwControlloRenderizzato_inherited Then
                ' The flag is set before loading, so a render triggered again during loading does
                ' not load the list twice.
                Me.SwControlloRenderizzato_inherited = True

                ' Debug
                If Me.SwDebug Then
                    MsgBox("Render! " & Me.Name)
                End If

                ' Carico l' elenco dei documenti allegati all' hardware:
                Me.ElencoDocumenti.CaricaDocumentiHardware(Me.NomeServer_inherited, _
                                                Me.NomeDatabase_inherited, _
                                                Me.ConnectionTimeOut_inherited, _
                                                Me.SIDOrganizzazione_inherited, _
                                                Me.SIDHardware_internal)


            End If
        End If
        Me.SwControlloInCaricamento_inherited = False

    End Sub

    Public Overrides Sub SetFocusIniziale()

        MyBase.SetFocusIniziale()

        Me.ElencoDocumenti.Focus()

    End Sub

#End Region

    Private Sub ControlloOggettoHardwareEreditatoDocumenti350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.GlobalizzaControlli()

        Me.LabelDescrizioneTabellaDocumenti.BackColor = Drawing.Color.Transparent

        ' Tab order at runtime is list, add, delete. This replaces the designer values 83–85.
        Dim TabIndex As Integer = 0

        Me.ElencoDocumenti.TabIndex = TabIndex

        TabIndex += 1
        Me.ButtonAggiungiDocumento.TabIndex = TabIndex
        TabIndex += 1
        Me.ButtonEliminaDocumento.TabIndex = TabIndex

    End Sub

    Private Sub GlobalizzaControlli()
        Me.LabelDescrizioneTabellaDocumenti.Text = My.Resources.Lista_dei_documenti_allegati
    End Sub

    Private Sub ButtonAggiungiDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiDocumento.Click

        Me.ElencoDocumenti.AggiungiDocumentoAHardware(Me.NomeServer_inherited, _
                                                      Me.NomeDatabase_inherited, _
                                                      Me.ConnectionTimeOut_inherited, _
                                                      Me.SIDOrganizzazione_inherited, _
                                                      Me.SIDHardware_internal)

    End Sub


    Private Sub ButtonEliminaDocumento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEliminaDocumento.Click

        Me.ElencoDocumenti.EliminaDocumentoSelezionatoDaHardware()

    End Sub

End Class
