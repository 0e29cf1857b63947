' Adds printable elements to the page designer from menu commands. Each Click handler builds one
' element of its own class and initialises it with the class's current database version and module
' type. It then marks the page as modified, attaches the three shared drag handlers, positions the
' element at the stored mouse point and parents it to PanelPagina. Text box and table elements
' then pass through AttribuisciValoriInizialiOggettoTextBox, and the three image elements stop
' once they are parented, while the two table commands also give their element a default width, a
' two-row height and a border before placing it. The handlers read VersioneDataBase_internal,
' TipoModulo_internal, PosizioneMouse_internal and AltezzaGriglia_internal, and the only field any
' of them assigns is SwPaginaModificata_internal.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Windows.Forms

Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' This is the pattern shared by every menu command below. It initialises the element,
    ''' marks the page changed, hooks the shared drag handlers, places the element at the mouse
    ''' point and adds it to the panel. Text box and table elements then get their defaults
    ''' last.
    ''' </summary>
    Private Sub MenuElementoChiamataSupportoEsternoPrioritàMinutiResponse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoEsternoPrioritàMinutiResponse.Click

        ' A new instance is created on every click, so choosing the same command twice adds two
        ' independent elements of this class. Nothing here looks for an element of the same class
        ' already on the page or limits how many a page can hold.
        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxTicketPrioritàMinutiResponse

        ' InizializzaOggetto runs before the control is parented or positioned, so it can rely
        ' only on the version and the module type it is given.
        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        ' The flag is set before the element reaches the panel, so the page stays marked as
        ' changed even if a later step throws.
        SwPaginaModificata_internal = True

        ' Each element is newly created, so each handler is attached exactly once. The three
        ' shared handlers receive the element being dragged as sender.
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        ' The delegates created here point back at this designer, and nothing in this file removes
        ' them. Each element therefore keeps a reference to the designer for as long as it lives
        ' with these handlers attached.
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        ' The cursor is only a visual hint; the actual moving is done by the three mouse
        ' handlers.
        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        ' Left and Top are measured from the top-left of the parent's client area, so once the
        ' element joins PanelPagina the stored point is read in panel coordinates. With
        ' PosizioneMouse_internal = (120, 45), the element's corner sits 120 pixels right of and
        ' 45 pixels below the panel's corner.
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        ' PosizioneMouse_internal is only read in this file and never updated. Two commands run
        ' with no change to that field in between therefore place both elements on the same
        ' corner, one over the other.
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        ' From here the panel owns the control and disposes it when the panel itself is
        ' disposed.
        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)





        ' This runs after Controls.Add, so it sees the element already parented and
        ' positioned. Moving the call earlier would change the state it works on.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub

    ''' <summary>
    ''' This follows the same steps as the response-minutes command; only the element class
    ''' differs.
    ''' </summary>
    Private Sub MenuElementoChiamataSupportoEsternoPrioritàMinutiInizioLavorazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoEsternoPrioritàMinutiInizioLavorazione.Click

        ' Apart from the class created on this line, every statement matches the response-minutes
        ' handler. A change to the shared steps has to be repeated by hand in each handler of this
        ' file, or the element kinds will start to behave differently.
        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxTicketPrioritàMinutiInizioLavorazione

        ' If InizializzaOggetto throws, control leaves the handler before the flag, the drag
        ' handlers or the panel are touched. The page is left as it was and the new instance is
        ' simply dropped.
        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        ' AddHandler is needed because the element is held in a local variable, and a Handles
        ' clause can only name events of WithEvents fields. Only MouseDown, MouseMove and MouseUp
        ' are wired, so the element's keyboard and Click events get no designer handler from this
        ' file.
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        ' Controls.Add appends the element to the end of the panel's collection, which in Windows
        ' Forms is the back of the z-order. An element dropped over an existing one is therefore
        ' drawn beneath it.
        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)




        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub

    ''' <summary>
    ''' This follows the same steps as the response-minutes command; only the element class
    ''' differs.
    ''' </summary>
    Private Sub MenuElementoChiamataSupportoEsternoPrioritàMinutiFix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoEsternoPrioritàMinutiFix.Click

        ' The handler ignores sender and e. The element it adds depends only on this class and on
        ' the fields read below, whichever way the menu item was activated.
        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxTicketPrioritàMinutiFix

        ' The version and module type passed are the values the two fields hold at the moment of
        ' the click. Elements created before and after a change to either field get different
        ' arguments.
        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        ' SizeAll is set on this element alone. The panel and the elements already on it keep
        ' their own cursors.
        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)




        ' No width or height is assigned to text box elements in these handlers, so their size
        ' comes from the element class or from the shared routine called here.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub

    ''' <summary>
    ''' The Handles clause wires this to
    ''' MenuElementoChiamataSupportoEsternoDescrizioneCopertura. The method name has its words
    ''' in a different order, so search by the menu item name when tracing the wiring.
    ''' </summary>
    Private Sub MenuElementoChiamataSupportoEsternoCoperturaDescrizione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoEsternoDescrizioneCopertura.Click

        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxTicketDescrizioneCopertura

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        ' The flag is set unconditionally and is never compared with any saved state. Every
        ' command in this file therefore leaves the page marked as changed, even when the new
        ' element is later dragged away or removed.
        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)




        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub

    ''' <summary>
    ''' This adds the coverage period chart. Image elements follow the same steps as text boxes
    ''' but never go through AttribuisciValoriInizialiOggettoTextBox. Their size is left to the
    ''' element itself.
    ''' </summary>
    Private Sub MenuElementoChiamataSupportoEsternoCoperturaGraficoPeriodi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoEsternoCoperturaGraficoPeriodi.Click

        ' The local is named Oggetto here and in the other image handlers, while the text box and
        ' table handlers keep the longer name. Each is local to its own handler, so the names
        ' never clash.
        Dim Oggetto As New OLD_OggettoImmagineTicketPeriodiCopertura

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        ' Cursor and position are assigned before Controls.Add, so the element first appears on
        ' the panel already at its final corner with the move cursor, rather than at the origin.
        Oggetto.Cursor = Cursors.SizeAll
        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        ' Parenting is the final step for image elements. Anything they show on the page comes
        ' from the element class and from InizializzaOggetto, since no shared defaults routine
        ' follows.
        PanelPagina.Controls.Add(Oggetto)


    End Sub

    ''' <summary>
    ''' This adds the header table for accessory services. Unlike the text boxes, it gets an
    ''' explicit size and a border before it is placed.
    ''' </summary>
    Private Sub MenuElementoChiamataServiziAccessoriIntestazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataServiziAccessoriIntestazione.Click

        ' The local keeps the text box name, but its type is the header table class. That class is
        ' what provides the Width, Height and Border members assigned below.
        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTabellaTicketServiziAccessoriIntestazione

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True



        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        ' None of the property assignments between here and Controls.Add depends on another,
        ' because the element is not yet on the panel. Their order can change without affecting
        ' the result.
        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll

        ' These are default sizes for table elements only: 150 pixels wide and two grid rows
        ' high. For example, AltezzaGriglia_internal = 20 gives a height of 40. If
        ' AltezzaGriglia_internal is still zero, the table is created with zero height.
        OggettoTextBoxTicket_impostaz_prime.Width = 150
        OggettoTextBoxTicket_impostaz_prime.Height = AltezzaGriglia_internal * 2
        OggettoTextBoxTicket_impostaz_prime.Border = True

        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        ' Position does not depend on the size set above: whatever width and height the table has,
        ' its top-left corner lands on PosizioneMouse_internal and it grows right and down from
        ' there.
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        ' The shared routine runs after this, so any width, height or border it assigns replaces
        ' the defaults set above.
        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)



        ' Table elements also pass through this routine, so its parameter type has to accept
        ' both the text box classes and the table classes.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub

    ''' <summary>
    ''' This adds the body table for accessory services, with the same default size and border
    ''' as the header. Placing the two at different mouse points keeps them from overlapping.
    ''' </summary>
    Private Sub MenuElementoChiamataServiziAccessoriTabella_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataServiziAccessoriTabella.Click

        ' The body table repeats the header's defaults. With AltezzaGriglia_internal = 15 it
        ' starts 150 pixels wide and 30 high, the same as a header created at that grid height.
        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTabellaTicketServiziAccessori

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True



        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll

        OggettoTextBoxTicket_impostaz_prime.Width = 150
        OggettoTextBoxTicket_impostaz_prime.Height = AltezzaGriglia_internal * 2
        OggettoTextBoxTicket_impostaz_prime.Border = True

        ' Header and body both put their corner at PosizioneMouse_internal with no offset between
        ' them. Their relative placement is set only by the value that field holds when each
        ' command runs.
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)



        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub

    ''' <summary>
    ''' This command and the next differ only in the element class, which is 1 here and 2 below.
    ''' </summary>
    Private Sub MenuElementoChiamataSupportoInternoTipoGruppoSupporto1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoInternoTipoGruppoSupporto1.Click

        ' Group 1 and group 2 are separate element classes behind separate menu items, each wired
        ' by its own Handles clause, so each item adds only its own class.
        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxTicketDescrizioneTipoGruppoSupporto1

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)




        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)


    End Sub

    ''' <summary>
    ''' Handles ties this method to the Click event of the group 2 item, which requires that item to
    ''' be a WithEvents field of this class. Renaming the menu item means updating this clause as
    ''' well.
    ''' </summary>
    Private Sub MenuElementoChiamataSupportoInternoTipoGruppoSupporto2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoInternoTipoGruppoSupporto2.Click

        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxTicketDescrizioneTipoGruppoSupporto2

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)




        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)


    End Sub

    ''' <summary>
    ''' This adds the support group description as a text box, using the shared steps.
    ''' </summary>
    Private Sub MenuElementoChiamataSupportoInternoGruppoSupporto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoInternoGruppoSupporto.Click

        ' The support group description is a different class from the two group type descriptions
        ' above, and nothing here prevents a page from carrying all three at once.
        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxTicketDescrizioneGruppoSupporto

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)





        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub

    ''' <summary>
    ''' This and the following operator login commands each create a separate element class per
    ''' ticket phase. Only that class changes between them.
    ''' </summary>
    Private Sub MenuElementoChiamataSupportoInternoAperturaLoginOperatoreApertura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoInternoAperturaLoginOperatoreApertura.Click

        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxTicketLoginOperatoreApertura

        ' Nothing in this file catches exceptions. A failure here propagates out of the Click
        ' event before anything else in the handler runs.
        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)





        ' If this shared routine throws, the element has already been added. It then stays on the
        ' panel, wired for dragging but without the defaults this call would give it.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub

    Private Sub MenuElementoChiamataSupportoInternoApprovazioneLoginOperatoreApprovazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoInternoApprovazioneLoginOperatoreApprovazione.Click

        ' The approval login is its own class. Placing it does not affect any opening login or
        ' other phase element already on the page, and each instance is dragged independently
        ' because the shared handlers receive it as sender.
        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxTicketLoginOperatoreApprovazione

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)





        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)


    End Sub

    Private Sub MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnazione.Click

        ' OggettoTextBoxTicketLoginOperatoreAssegnazione and
        ' OggettoTextBoxTicketLoginOperatoreAssegnato, created by the next handler, are separate
        ' classes, so these two commands never produce the same element.
        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxTicketLoginOperatoreAssegnazione

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)





        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)


    End Sub

    Private Sub MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnato_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoInternoAssegnazioneLoginOperatoreAssegnato.Click

        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxTicketLoginOperatoreAssegnato

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        ' Each added element becomes one more entry in PanelPagina.Controls, and entries from
        ' earlier commands are left untouched by this handler.
        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)





        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)


    End Sub

    ''' <summary>
    ''' This adds the assigned operator's description, which is separate from the assigned
    ''' operator's login and image elements.
    ''' </summary>
    Private Sub MenuElementoChiamataSupportoInternoAssegnazioneDescrizioneOperatoreAssegnato_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoInternoAssegnazioneDescrizioneOperatoreAssegnato.Click

        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxTicketDescrizioneOperatoreAssegnato

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)





        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)


    End Sub

    ''' <summary>
    ''' This adds the image of the assigned operator. Like the other image elements, it skips
    ''' AttribuisciValoriInizialiOggettoTextBox.
    ''' </summary>
    Private Sub MenuElementoChiamataSupportoInternoAssegnazioneImmagineOperatoreAssegnato_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoInternoAssegnazioneImmagineOperatoreAssegnato.Click

        Dim Oggetto As New OggettoImmagineTicketOperatoreAssegnato

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll
        Oggetto.Left = PosizioneMouse_internal.X
        Oggetto.Top = PosizioneMouse_internal.Y

        ' The element stays wired to the three drag handlers like the text boxes, so it can still
        ' be repositioned after this call even though it never receives text box defaults.
        PanelPagina.Controls.Add(Oggetto)


    End Sub

    ''' <summary>
    ''' Option Explicit On at the top of the file applies here too. Any misspelt field in this
    ''' handler, such as a mistyped PosizioneMouse_internal, fails to compile instead of silently
    ''' creating a new variable.
    ''' </summary>
    Private Sub MenuElementoChiamataSupportoInternoSospensioneLoginOperatoreSospensione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoInternoSospensioneLoginOperatoreSospensione.Click

        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxTicketLoginOperatoreSospensione

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)





        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)


    End Sub

    Private Sub MenuElementoChiamataSupportoInternoChiusuraLoginOperatoreChiusura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoChiamataSupportoInternoChiusuraLoginOperatoreChiusura.Click

        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxTicketLoginOperatoreChiusura

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        ' Controls.Add raises the panel's ControlAdded event after the element is parented and
        ' positioned, so any listener on that event sees its final corner.
        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)





        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub


    ''' <summary>
    ''' The workstation commands from here on use the same steps as the ticket text boxes. They
    ''' differ only in the element class created.
    ''' </summary>
    Private Sub MenuElementoPostazionePosizioneArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoPostazionePosizioneArea.Click

        ' The workstation elements receive the same VersioneDataBase_internal and
        ' TipoModulo_internal as the ticket elements. Nothing here switches the module type
        ' between ticket and workstation commands.
        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxPostazioneDescrizioneArea

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)




        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub

    Private Sub MenuElementoPostazionePosizioneSito_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoPostazionePosizioneSito.Click

        ' Area, Sito, Building, Piano and Room are five separate classes behind five menu items,
        ' and each of these handlers adds exactly one element per click.
        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxPostazioneDescrizioneSito

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)




        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub

    Private Sub MenuElementoPostazionePosizioneBuilding_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoPostazionePosizioneBuilding.Click

        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxPostazioneDescrizioneBuilding

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        ' There is no bounds check on the stored point. With PosizioneMouse_internal = (0, 0) the
        ' element lands on the panel's top-left corner, and a point outside the client area places
        ' it partly or fully out of view.
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)





        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub

    Private Sub MenuElementoPostazionePosizionePiano_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoPostazionePosizionePiano.Click

        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxPostazioneDescrizionePiano

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)





        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub

    Private Sub MenuElementoPostazionePosizioneRoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoPostazionePosizioneRoom.Click

        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxPostazioneDescrizioneRoom

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)





        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub

    ''' <summary>
    ''' This adds the workstation prefix, using the shared steps.
    ''' </summary>
    Private Sub MenuElementoPostazionePrefisso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoPostazionePrefisso.Click

        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxPostazionePrefisso

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)





        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub

    ''' <summary>
    ''' The method is named after the menu item, while the class it creates has
    ''' DescrizionePostazione in its name, so search by either name when tracing this command.
    ''' </summary>
    Private Sub MenuElementoPostazioneDescrizione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneDescrizione.Click

        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxPostazioneDescrizionePostazione

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)





        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub


    ''' <summary>
    ''' This adds the workstation role, using the shared steps.
    ''' </summary>
    Private Sub MenuElementoPostazioneRuolo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneRuolo.Click

        Dim OggettoTextBoxTicket_impostaz_prime As New OggettoTextBoxPostazioneRuolo

        OggettoTextBoxTicket_impostaz_prime.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler OggettoTextBoxTicket_impostaz_prime.MouseUp, AddressOf OggettoGrafico_MouseUp

        OggettoTextBoxTicket_impostaz_prime.Cursor = Cursors.SizeAll
        OggettoTextBoxTicket_impostaz_prime.Left = PosizioneMouse_internal.X
        OggettoTextBoxTicket_impostaz_prime.Top = PosizioneMouse_internal.Y

        PanelPagina.Controls.Add(OggettoTextBoxTicket_impostaz_prime)





        ' As with the other workstation text boxes, this is the last step, so the element's
        ' initial defaults are in place before the Click event returns to the menu.
        AttribuisciValoriInizialiOggettoTextBox(OggettoTextBoxTicket_impostaz_prime)

    End Sub

    ''' <summary>
    ''' This adds the workstation user image. Like the other image elements, it skips
    ''' AttribuisciValoriInizialiOggettoTextBox.
    ''' </summary>
    Private Sub MenuElementoPostazioneImmagine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuElementoPostazioneImmagine.Click

        Dim Oggetto As New OggettoImmaginePostazioneImmagineUtente

        Oggetto.InizializzaOggetto(VersioneDataBase_internal, TipoModulo_internal, "")


        SwPaginaModificata_internal = True

        AddHandler Oggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler Oggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler Oggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        Oggetto.Cursor = Cursors.SizeAll
        Oggetto.Left = PosizioneMouse_internal.X
        ' Image elements get no explicit size here. With PosizioneMouse_internal = (200, 300),
        ' only the corner is fixed at (200, 300), and the far edges depend on the size the class
        ' gives itself.
        Oggetto.Top = PosizioneMouse_internal.Y

        ' By the time this line runs, SwPaginaModificata_internal is already True whatever its
        ' value was before the click, so the page counts as modified even if adding the element
        ' fails.
        PanelPagina.Controls.Add(Oggetto)


    End Sub

End Class
