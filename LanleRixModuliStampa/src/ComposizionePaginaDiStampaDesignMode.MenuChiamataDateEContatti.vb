' Event handlers for the designer's ticket menu turn each menu choice into a new field control on
' the page panel PanelPagina. Every handler runs the same steps. It creates one specific control
' and initializes it with the designer's database version and module type, then flags the page as
' modified. It wires the control's mouse events to the shared OggettoGrafico_MouseDown, MouseMove
' and MouseUp handlers, gives it the SizeAll cursor and sets its top-left corner at
' PosizioneMouse_internal. Finally it adds the control to PanelPagina and, for text-box controls
' only, hands it to AttribuisciValoriInizialiOggettoTextBox. The only state these handlers touch
' on the partial class is VersioneDataBase_internal, TipoModulo_internal, PosizioneMouse_internal,
' SwPaginaModificata_internal and PanelPagina.
Imports LanleRix.ModuliComuni
Imports System.Drawing.Drawing2D
Imports LanleRix.StoredProcedures

Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

#Region " VersioneDataBase "

#End Region

#Region " Properties "

#End Region

#Region "Gestione proprieta"
#End Region

#Region " Costruttore "

#End Region

#Region " Menu "

#Region " Ticket - Dates properties "

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketDataAssegnazioneCorrente for the current-assignment-date menu
    ''' item. The steps below are the template that every other handler in this file repeats, so a
    ''' change to the sequence here normally has to be copied to all of them. The sender and event
    ''' arguments are never read: which control is created depends only on which handler the menu
    ''' item is wired to.
    ''' </summary>
    Private Sub MenuElementoChiamataDateAssegnazioneCorrente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataDateAssegnazioneDataAssegnazioneCorrente.Click
        Dim Oggetto As New OggettoTextBoxTicketDataAssegnazioneCorrente

        ' Initialization comes before any property or event is touched. It receives the designer's
        ' own VersioneDataBase_internal and TipoModulo_internal, so each new control gets whatever
        ' values the page holds at the moment of the click.
        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        ' The page is marked modified as soon as the control exists, before it is positioned or
        ' added. Handlers in this file only ever set this flag to True and never clear it.
        SwPaginaModificata_internal = True

        ' Every control created in this file shares these same three mouse handlers, so their
        ' behaviour applies uniformly to all fields. A control added without these lines would
        ' still appear on the panel but would never reach OggettoGrafico_MouseDown, MouseMove or
        ' MouseUp.
        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        ' SizeAll is the four-way arrow cursor, shown whenever the pointer is over this control.
        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        ' Position is set before the control joins PanelPagina, so it appears directly at the
        ' stored point in the panel's client coordinates. With PosizioneMouse_internal at (120,
        ' 45), the top-left corner lands 120 pixels from the panel's left edge and 45 from its
        ' top. Clicking again without that point changing stacks a second control exactly on top
        ' of the first.
        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        ' Adding the control to PanelPagina.Controls makes the panel its parent, which puts it on
        ' the page being designed and into the panel's control collection.
        PanelPagina.Controls.Add(Oggetto)

        ' Runs last, after the control is initialized, positioned and parented, so whatever
        ' starting values it assigns are applied to a control that already sits in PanelPagina.
        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketDataPrimaLavorazione for the
    ''' MenuElementoChiamataDateLavorazioneDataPrimaLavorazione item, following the same create,
    ''' initialize, flag, wire, place, add and assign order as the handler above.
    ''' </summary>
    Private Sub MenuElementoChiamataDatePrimaLavorazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataDateLavorazioneDataPrimaLavorazione.Click
        Dim Oggetto As New OggettoTextBoxTicketDataPrimaLavorazione

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketDataLavorazioneCorrente. The method name is shorter than the
    ''' menu item it handles, MenuElementoChiamataDateLavorazioneDataLavorazioneCorrente, so search
    ''' by the Handles clause when tracing a menu entry.
    ''' </summary>
    Private Sub MenuElementoChiamataDateLavorazioneCorrente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataDateLavorazioneDataLavorazioneCorrente.Click
        Dim Oggetto As New OggettoTextBoxTicketDataLavorazioneCorrente

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketDataSospensione for the suspension-date menu item. Apart from
    ''' the type, nothing differs from the other date handlers.
    ''' </summary>
    Private Sub MenuElementoChiamataDateSospensioneDataSospensione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataDateSospensioneDataSospensione.Click
        Dim Oggetto As New OggettoTextBoxTicketDataSospensione

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' The method name says ResponseData, but the Handles clause wires it to
    ''' MenuElementoChiamataDateAssegnazioneDataLimitePrimaAssegnazione, and it creates an
    ''' OggettoTextBoxTicketDataMaxResponse. Changing what that menu item inserts therefore means
    ''' editing this method, not one named after the item.
    ''' </summary>
    Private Sub MenuElementoChiamataDateResponseData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataDateAssegnazioneDataLimitePrimaAssegnazione.Click
        Dim Oggetto As New OggettoTextBoxTicketDataMaxResponse

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Wired to MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazioneStato despite its
    ''' ResponseStato name. It creates an OggettoTextBoxTicketDataMaxResponseStato, the companion of
    ''' the type created by the handler above.
    ''' </summary>
    Private Sub MenuElementoChiamataDateResponseStato_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataDateAssegnazioneDataPrimaAssegnazioneStato.Click
        Dim Oggetto As New OggettoTextBoxTicketDataMaxResponseStato

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketDataMaxInizioLavorazione for
    ''' MenuElementoChiamataDateLavorazioneDataLimitePrimaLavorazione. The menu item's name and the
    ''' created type's name differ, so the Handles clause is the only link between them.
    ''' </summary>
    Private Sub MenuElementoChiamataDateLavorazioneDataLimitePrimaLavorazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataDateLavorazioneDataLimitePrimaLavorazione.Click
        Dim Oggetto As New OggettoTextBoxTicketDataMaxInizioLavorazione

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketDataMaxInizioLavorazioneStato for the
    ''' MenuElementoChiamataDateLavorazioneDataPrimaLavorazioneStato item, pairing with the handler
    ''' above in the same way the Stato handler pairs with DataMaxResponse.
    ''' </summary>
    Private Sub MenuElementoChiamataDateLavorazioneDataPrimaLavorazioneStato_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataDateLavorazioneDataPrimaLavorazioneStato.Click
        Dim Oggetto As New OggettoTextBoxTicketDataMaxInizioLavorazioneStato

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketDataChiusura for the closing-date menu item, using the
    ''' standard sequence unchanged.
    ''' </summary>
    Private Sub MenuElementoChiamataDateChiusuraDataChiusura_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataDateChiusuraDataChiusura.Click
        Dim Oggetto As New OggettoTextBoxTicketDataChiusura

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' The item MenuElementoChiamataDateChiusuraDataLimiteChiusura produces an
    ''' OggettoTextBoxTicketDataMaxFix rather than a type with Chiusura in its name, so this handler
    ''' is where that mapping is defined.
    ''' </summary>
    Private Sub MenuElementoChiamataDateChiusuraDataLimiteChiusura_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataDateChiusuraDataLimiteChiusura.Click
        Dim Oggetto As New OggettoTextBoxTicketDataMaxFix

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketDataMaxFixStato for
    ''' MenuElementoChiamataDateChiusuraDataChiusuraStato, the Stato companion of the DataMaxFix
    ''' control created just above.
    ''' </summary>
    Private Sub MenuElementoChiamataDateChiusuraDataChiusuraStato_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataDateChiusuraDataChiusuraStato.Click
        Dim Oggetto As New OggettoTextBoxTicketDataMaxFixStato

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketDataValutazione and is the last handler in the dates region.
    ''' Like every date handler, it ends by passing the control to
    ''' AttribuisciValoriInizialiOggettoTextBox.
    ''' </summary>
    Private Sub MenuElementoChiamataDateValutazioneDataValutazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataDateValutazioneDataValutazione.Click
        Dim Oggetto As New OggettoTextBoxTicketDataValutazione

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub
#End Region

#Region " Ticket - Contact properties "
    ''' <summary>
    ''' The contact handlers begin here and reuse the date handlers' sequence without change. This
    ''' one creates an OggettoTextBoxTicketContattoAlternativoDescrizione, and only the created type
    ''' distinguishes it.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoAlternativoDescrizione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoAlternativoDescrizione.Click
        Dim Oggetto As New OggettoTextBoxTicketContattoAlternativoDescrizione

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketContattoAlternativoTelefono. Initialization again uses
    ''' VersioneDataBase_internal and TipoModulo_internal, so the control reflects the values the
    ''' designer holds at click time.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoAlternativoTelefono_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoAlternativoTelefono.Click
        Dim Oggetto As New OggettoTextBoxTicketContattoAlternativoTelefono

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketContattoAlternativoEMail. Note the capital M in the type
    ''' name, unlike the Email spelling of the menu item and the method.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoAlternativoEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoAlternativoEmail.Click
        Dim Oggetto As New OggettoTextBoxTicketContattoAlternativoEMail

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketContattoAlternativoIndirizzo at PosizioneMouse_internal, with
    ''' the same shared mouse wiring as every other field.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoAlternativoIndirizzo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoAlternativoIndirizzo.Click
        Dim Oggetto As New OggettoTextBoxTicketContattoAlternativoIndirizzo

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketContattoAlternativoNote, the last of the ContattoAlternativo
    ''' group.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoAlternativoNote_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoAlternativoNote.Click
        Dim Oggetto As New OggettoTextBoxTicketContattoAlternativoNote

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' From here the menu items are named ContattoChiamata but the created types are named
    ''' ContattoPostazione. This one maps the Prefisso item to
    ''' OggettoTextBoxTicketContattoPostazionePrefisso.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataPrefisso_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataPrefisso.Click
        Dim Oggetto As New OggettoTextBoxTicketContattoPostazionePrefisso

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Maps the ContattoChiamataDescrizione item to
    ''' OggettoTextBoxTicketContattoPostazioneDescrizione, with the same ordering as all text-box
    ''' handlers.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataDescrizione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataDescrizione.Click
        Dim Oggetto As New OggettoTextBoxTicketContattoPostazioneDescrizione

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Maps the ContattoChiamataRuolo item to OggettoTextBoxTicketContattoPostazioneRuolo.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataRuolo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataRuolo.Click
        Dim Oggetto As New OggettoTextBoxTicketContattoPostazioneRuolo

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an image control, OggettoImmagineTicketContattoImmagineUtente, rather than a text
    ''' box. It follows the same steps up to the add but makes no call to
    ''' AttribuisciValoriInizialiOggettoTextBox and sets no size, so its dimensions are whatever the
    ''' control has after construction and InizializzaOggetto.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataImmagine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataImmagine.Click
        Dim Oggetto As New OggettoImmagineTicketContattoImmagineUtente

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        ' Adding to the panel is the final step here. Unlike the text-box handlers, nothing runs
        ' on the image control after it is parented.
        PanelPagina.Controls.Add(Oggetto)
    End Sub

    ''' <summary>
    ''' Maps the ContattoChiamataTipo item to OggettoTextBoxTicketContattoPostazioneDescrizioneTipo,
    ''' whose name adds Descrizione to the menu item's Tipo.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataTipo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataTipo.Click
        Dim Oggetto As New OggettoTextBoxTicketContattoPostazioneDescrizioneTipo

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Maps the ContattoChiamataUtenteAssociato item to
    ''' OggettoTextBoxTicketContattoPostazioneUtenteDominioAssociato, another case where the type
    ''' name carries a word the menu item lacks.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataUtenteAssociato_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataUtenteAssociato.Click
        Dim Oggetto As New OggettoTextBoxTicketContattoPostazioneUtenteDominioAssociato

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates the icon control OggettoImmagineIconaTicketContattoPostazione. Of all the handlers
    ''' in this file, it is the only one that sets an explicit size, and like the other image
    ''' handler it skips AttribuisciValoriInizialiOggettoTextBox.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataIcona_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataIcona.Click
        Dim Oggetto As New OggettoImmagineIconaTicketContattoPostazione

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll
        ' The size is fixed at 16 by 16 before the control is positioned. Placed at (200, 80), the
        ' icon covers x from 200 to 215 and y from 80 to 95 in the panel.
        Oggetto.Width = 16
        Oggetto.Height = 16

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketContattoPostazioneTelefono, the first of four telephone-field
    ''' handlers that differ only in the type they create.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataTelefono_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataTelefono.Click
        Dim Oggetto As New OggettoTextBoxTicketContattoPostazioneTelefono

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketContattoPostazioneTelefono2, a separate type from the
    ''' Telefono control above, so both can be placed on the same page.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataTelefono2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataTelefono2.Click
        Dim Oggetto As New OggettoTextBoxTicketContattoPostazioneTelefono2

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketContattoPostazioneTelefonoMobile using the standard sequence.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataTelefonoMobile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataTelefonoMobile.Click
        Dim Oggetto As New OggettoTextBoxTicketContattoPostazioneTelefonoMobile

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub

    ''' <summary>
    ''' Creates an OggettoTextBoxTicketContattoPostazioneTelefonoFax and is the last handler in the
    ''' file. Any new menu entry added here would follow the same steps, including
    ''' AttribuisciValoriInizialiOggettoTextBox for text boxes.
    ''' </summary>
    Private Sub MenuElementoChiamataContattoChiamataTelefonoFax_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataContattoChiamataTelefonoFax.Click
        Dim Oggetto As New OggettoTextBoxTicketContattoPostazioneTelefonoFax

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")
        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = System.Windows.Forms.Cursors.SizeAll

        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(Oggetto)

        ' As in every text-box handler, this call comes only after the control is already inside
        ' PanelPagina.
        AttribuisciValoriInizialiOggettoTextBox(Oggetto)
    End Sub
#End Region

#End Region

End Class
