Imports System.Windows.Forms
Imports LanleRix.ModuliStampa

''' <summary>
''' 009 ModuliStampa: the print elements that fill themselves report what they did, and a QR
''' code whose text is too long for its correction level is reported instead of silently keeping the old one.
''' </summary>
Public Class OggettiStampaTest

    ' A date, a page number and a rich text that fill their element report success.
    <Xunit.Fact>
    Public Sub ValoreAutomaticoRiuscitoRestituisceVero()
        Using Data As New OggettoTextBox, Pagina As New OggettoTextBoxGlobaleNumeroPagina, Testo As New OggettoRichTextBox
            Data.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_TICKET_GENERICO, "")
            Xunit.Assert.True(Data.GeneraValoreAutomatico(#3/5/2024#))

            Pagina.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_TICKET_GENERICO, "")
            Xunit.Assert.True(Pagina.GeneraValoreAutomatico(New OggettoNumeroPagina With {.NumeroPagina = 2, .NumeroPagineTotali = 5}))
            Xunit.Assert.EndsWith(" 2/5", Pagina.Testo)

            Testo.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_TICKET_GENERICO, "")
            Xunit.Assert.True(Testo.GeneraValoreAutomatico("Nota"))
        End Using
    End Sub

    ' A site root too long for a QR code: the hardware element reports the failure, and the ticket
    ' element's properties show the error and keep the stored root on OK.
    <Xunit.Fact>
    Public Sub QRCodeTroppoLungoÈSegnalato()
        Dim Radice = "https://server/" & New String("a"c, 3000)

        Using Hardware As New OggettoImmagineQRCodeOggettoHardware
            Hardware.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE, "3")
            Xunit.Assert.False(Hardware.GeneraValoreAutomatico(New OggettoQRCodeOggettoHardware With {.RadiceSitoWeb = Radice, .Dimensioni = 3}))
        End Using

        Using Ticket As New OggettoImmagineQRCodeTicket, Finestra As New OggettoImmagineQRCodeTicketProprietà,
              Orologio As New Timer With {.Interval = 100}, Avvisi As New Timer With {.Interval = 100}
            Ticket.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_TICKET_GENERICO, "2")
            Ticket.SitoRadice = "https://server/logixweb"
            ' Once the window shows, the long root is typed and OK is pressed; each other modal window
            ' (the error box) is counted and closed.
            Dim Chiusi As New List(Of Form)
            AddHandler Avvisi.Tick, Sub()
                                        For Each F In Application.OpenForms.Cast(Of Form)().Where(Function(A) A.Modal AndAlso A IsNot Finestra AndAlso Not Chiusi.Contains(A)).ToList()
                                            Chiusi.Add(F)
                                            F.BeginInvoke(New MethodInvoker(AddressOf F.Close))
                                        Next
                                    End Sub
            AddHandler Orologio.Tick, Sub()
                                          If Not Finestra.Visible Then Return
                                          Orologio.Stop()
                                          Trova(Of TextBox)(Finestra, "TextBoxSitoRadice").Text = Radice
                                          Premi(Finestra, "ButtonOK")
                                      End Sub
            Avvisi.Start()
            Orologio.Start()
            Finestra.ShowDialogConDati(Ticket)

            Xunit.Assert.Equal(1, Chiusi.Count)
            Xunit.Assert.Equal("https://server/logixweb", Ticket.SitoRadice)
        End Using
    End Sub

End Class
