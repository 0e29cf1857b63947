' Six menu click handlers each create one kind of text element and drop it on the page being
' designed. Every handler runs the same sequence. It creates the element and initializes it with
' the page's database version, module type and an empty font format string. It then marks the page
' as modified and wires the shared mouse handlers. Finally it places the element at the stored
' mouse position inside PanelPagina and hands it to AttribuisciValoriInizialiOggettoTextBox. The
' handlers share the page state fields VersioneDataBase_internal, TipoModulo_internal,
' PosizioneMouse_internal and SwPaginaModificata_internal.
Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Handler signature that receives the virtual element type, so a listener can tell which kind
    ''' of element it is dealing with.
    ''' </summary>
    Public Delegate Sub AbilitaControlliFormattazioneEventHandler(ByVal TipoElementoVirtuale As TipoElementoVirtuale)
    ''' <summary>
    ''' Parameterless counterpart of the delegate above.
    ''' </summary>
    Public Delegate Sub DisabilitaControlliFormattazioneEventHandler()

#Region "Menu Element Postazione Manager"
    Private Sub MenuElementoPostazioneManagerFlagFlag3Note_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerFlagFlag3Note.Click
        Dim NuovoOggetto As New OggettoTextBoxPostazioneManagerNoteFlag3

        ' Initialization comes before wiring and placement, so the element carries the database
        ' version and module type before it appears on the page.
        NuovoOggetto.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        ' Flags the page as changed, so inserting an element counts as an edit even if the element
        ' is never moved afterwards.
        Me.SwPaginaModificata_internal = True

        ' Every element gets the same three mouse handlers, which lets the page react to presses,
        ' moves and releases on any element regardless of its concrete class.
        AddHandler NuovoOggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoOggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoOggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        ' The SizeAll cursor shows that the element can be moved.
        NuovoOggetto.Cursor = Cursors.SizeAll
        ' A stored point of (120, 45) puts the element's top-left corner 120 pixels right of and
        ' 45 pixels below the panel's corner once it is added.
        NuovoOggetto.Left = Me.PosizioneMouse_internal.X
        NuovoOggetto.Top = Me.PosizioneMouse_internal.Y
        ' Adding the element to PanelPagina makes it a child of the page panel, so Left and Top
        ' set above are read as panel coordinates.
        With Me.PanelPagina
            .Controls.Add(NuovoOggetto)
        End With

        ' Viewing the element through its OggettoGrafico base type lets one initial-values routine
        ' serve every element class.
        Dim OggettoGrafico As OggettoGrafico = NuovoOggetto
        ' Initial values are applied only after the element is already on the panel at its
        ' position.
        AttribuisciValoriInizialiOggettoTextBox(OggettoGrafico)
        NuovoOggetto = OggettoGrafico
    End Sub

    ''' <summary>
    ''' Same sequence as the flag 3 notes handler, here for the area description element.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerPosizioneArea_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerPosizioneArea.Click
        Dim NuovoOggetto As New OggettoTextBoxPostazioneManagerDescrizioneArea

        NuovoOggetto.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        Me.SwPaginaModificata_internal = True

        AddHandler NuovoOggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoOggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoOggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoOggetto.Cursor = Cursors.SizeAll
        NuovoOggetto.Left = Me.PosizioneMouse_internal.X
        NuovoOggetto.Top = Me.PosizioneMouse_internal.Y
        With Me.PanelPagina
            .Controls.Add(NuovoOggetto)
        End With

        Dim OggettoGrafico As OggettoGrafico = NuovoOggetto
        AttribuisciValoriInizialiOggettoTextBox(OggettoGrafico)
        NuovoOggetto = OggettoGrafico
    End Sub

    ''' <summary>
    ''' Same sequence, for the site description element.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerPosizioneSito_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerPosizioneSito.Click
        Dim NuovoOggetto As New OggettoTextBoxPostazioneManagerDescrizioneSito

        NuovoOggetto.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        Me.SwPaginaModificata_internal = True

        AddHandler NuovoOggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoOggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoOggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoOggetto.Cursor = Cursors.SizeAll
        NuovoOggetto.Left = Me.PosizioneMouse_internal.X
        NuovoOggetto.Top = Me.PosizioneMouse_internal.Y
        With Me.PanelPagina
            .Controls.Add(NuovoOggetto)
        End With

        Dim OggettoGrafico As OggettoGrafico = NuovoOggetto
        AttribuisciValoriInizialiOggettoTextBox(OggettoGrafico)
        NuovoOggetto = OggettoGrafico
    End Sub

    ''' <summary>
    ''' Same sequence, for the building description element.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerPosizioneBuilding_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerPosizioneBuilding.Click
        Dim NuovoOggetto As New OggettoTextBoxPostazioneManagerDescrizioneBuilding

        NuovoOggetto.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        Me.SwPaginaModificata_internal = True

        AddHandler NuovoOggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoOggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoOggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoOggetto.Cursor = Cursors.SizeAll
        NuovoOggetto.Left = Me.PosizioneMouse_internal.X
        NuovoOggetto.Top = Me.PosizioneMouse_internal.Y
        With Me.PanelPagina
            .Controls.Add(NuovoOggetto)
        End With

        Dim OggettoGrafico As OggettoGrafico = NuovoOggetto
        AttribuisciValoriInizialiOggettoTextBox(OggettoGrafico)
        NuovoOggetto = OggettoGrafico
    End Sub

    ''' <summary>
    ''' Same sequence, for the floor description element.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerPosizionePiano_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerPosizionePiano.Click
        Dim NuovoOggetto As New OggettoTextBoxPostazioneManagerDescrizionePiano

        NuovoOggetto.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        Me.SwPaginaModificata_internal = True

        AddHandler NuovoOggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoOggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoOggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoOggetto.Cursor = Cursors.SizeAll
        NuovoOggetto.Left = Me.PosizioneMouse_internal.X
        NuovoOggetto.Top = Me.PosizioneMouse_internal.Y
        With Me.PanelPagina
            .Controls.Add(NuovoOggetto)
        End With

        Dim OggettoGrafico As OggettoGrafico = NuovoOggetto
        AttribuisciValoriInizialiOggettoTextBox(OggettoGrafico)
        NuovoOggetto = OggettoGrafico
    End Sub

    ''' <summary>
    ''' Same sequence, for the room description element; a change to the shared steps must be
    ''' repeated in all six handlers.
    ''' </summary>
    Private Sub MenuElementoPostazioneManagerPosizioneRoom_Click(sender As Object, e As EventArgs) Handles MenuElementoPostazioneManagerPosizioneRoom.Click
        Dim NuovoOggetto As New OggettoTextBoxPostazioneManagerDescrizioneRoom

        NuovoOggetto.InizializzaOggetto(Me.VersioneDataBase_internal, Me.TipoModulo_internal, "")
        Me.SwPaginaModificata_internal = True

        AddHandler NuovoOggetto.MouseDown, AddressOf OggettoGrafico_MouseDown
        AddHandler NuovoOggetto.MouseMove, AddressOf OggettoGrafico_MouseMove
        AddHandler NuovoOggetto.MouseUp, AddressOf OggettoGrafico_MouseUp

        NuovoOggetto.Cursor = Cursors.SizeAll
        NuovoOggetto.Left = Me.PosizioneMouse_internal.X
        NuovoOggetto.Top = Me.PosizioneMouse_internal.Y
        With Me.PanelPagina
            .Controls.Add(NuovoOggetto)
        End With

        Dim OggettoGrafico As OggettoGrafico = NuovoOggetto
        AttribuisciValoriInizialiOggettoTextBox(OggettoGrafico)
        NuovoOggetto = OggettoGrafico
    End Sub
#End Region

End Class
