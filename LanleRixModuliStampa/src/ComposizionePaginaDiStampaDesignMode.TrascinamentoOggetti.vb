' Moves and resizes graphic objects on the design page with the mouse, using eight square handles
' and four line strips drawn around the selected object. A press on an object selects it and
' starts a move drag, recording the grab offset and a thin rectangle taken from its bounds. On
' release the object takes the rectangle's position and the frame is redrawn. A press on a handle
' hides the frame and starts a border drag, and each handle's MouseMove turns the pointer into a
' new edge position. Each edge handler limits that edge against the opposite handle, clamps it to
' the page panel, optionally snaps it to the grid, and applies it only if the object allows
' resizing in that direction. Both drags share the selected object, the offset fields and the two
' drag flags.
Imports LanleRix.ModuliComuni.Stringhe
Imports LanleRix.ModuliComuni.ObjectExtensions
Imports LanleRix.ModuliComuni.MsSql
Imports LanleRix.ModuliComuni.Registry
Imports LanleRix.ModuliComuni.ControlliWindows.Alert
Imports LanleRix.ModuliComuni.Utility
Imports LanleRix.ModuliComuni.GestioneFile.Esportazione
Imports LanleRix.ModuliComuni.ControlliWindows.MessageBox
Imports System.Drawing.Imaging
Imports QRCoder
Imports LanleRix.ModuliComuni.ControlliWindows.Dialoghi
Imports LanleRix.ModuliComuni.GestioneFile
Imports LanleRix.ModuliComuni.Math
Imports Image = System.Drawing.Image
Imports LanleRix.ModuliComuni.ControlliWindows
Imports LanleRix.ModuliComuni.ControlliWindows.Elenchi
Imports LanleRix.IconeHardware.Strumenti
Imports LanleRix.ModuliComuni.UserControlEventArgs
Imports LanleRix.ModuliStampa.ComposizionePaginaDiStampaDesignMode
Imports LanleRix.ModuliComuni.ProcessoStampa
Imports LanleRix.ImageControls.ImageControls
Imports LanleRix.ModuliComuni.Orario
Imports LanleRix.ModuliComuni.Costanti
Imports LanleRix.ModuliComuni.Rete
Imports LanleRix.StoredProcedures.CaltevanFunctions
Imports LanleRix.ModuliComuni.ControlliWindows.Wizard
Imports LanleRix.ModuliComuni.DataGridView
Imports LanleRix.ModuliComuni.ExportController
Imports LanleRix.ModuliComuni.gestioneciclo
Imports LanleRix.ModuliComuni.Grezzi

Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits UserControl

    ''' <summary>
    ''' Selects the pressed object and starts a move drag. e.X and e.Y are relative to the object,
    ''' so they are stored as the grab point inside it. The thin rectangle is reset from the
    ''' object's bounds before the button is checked, so it matches the object even when no drag
    ''' follows.
    ''' </summary>
    Private Sub OggettoGrafico_MouseDown(ByRef sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.SwTrascinamentoOggettoInCorso_internal = True
        Me.OggettoSelezionato = sender
        Me.PictureBoxOffsetX_internal = e.X
        Me.PictureBoxOffsetY_internal = e.Y
        Me.ImpostaRettangoloSottile()
        ' A right-button press does not drag: the flag set above is cleared and the frame is shown
        ' around the object's current bounds.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.SwTrascinamentoOggettoInCorso_internal = False
            Me.DisegnaRettangolo(Me.OggettoSelezionato.Left, Me.OggettoSelezionato.Top, Me.OggettoSelezionato.Width, Me.OggettoSelezionato.Height)
        End If
        ' Raised on every press, left or right, with the selected object's element type.
        RaiseEvent AbilitaControlliFormattazione(Me.OggettoSelezionato.TipoElementoVirtuale)
    End Sub

    ''' <summary>
    ''' Copies the selected object's bounds into the thin rectangle, one pixel smaller in each size:
    ''' a 50 by 20 object at 100,40 gives X=100, Y=40, Width=49, Height=19.
    ''' </summary>
    Private Sub ImpostaRettangoloSottile()
        Me.RettangoloSottileCorrente_internal.X = Me.OggettoSelezionato.left
        Me.RettangoloSottileCorrente_internal.Y = Me.OggettoSelezionato.top
        Me.RettangoloSottileCorrente_internal.Width = Me.OggettoSelezionato.width - 1
        Me.RettangoloSottileCorrente_internal.Height = Me.OggettoSelezionato.height - 1
    End Sub

    ''' <summary>
    ''' Ends a move drag. The object's left and top come from the thin rectangle, not from the
    ''' pointer, so whatever position the rectangle holds at release is committed, while the size is
    ''' left as it is.
    ''' </summary>
    Private Sub OggettoGrafico_MouseUp(ByRef sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.SwTrascinamentoOggettoInCorso_internal = False
        ' A release with nothing selected moves and draws nothing.
        If Me.OggettoSelezionato IsNot Nothing Then
            Me.OggettoSelezionato.Left = Me.RettangoloSottileCorrente_internal.X
            Me.OggettoSelezionato.top = Me.RettangoloSottileCorrente_internal.Y
            Me.DisegnaRettangolo(Me.OggettoSelezionato.Left, Me.OggettoSelezionato.Top, Me.OggettoSelezionato.Width, Me.OggettoSelezionato.Height)
            ' The current size is stored in the width and height parameter fields after each
            ' release.
            Me.ParametroLarghezzaControllo_internal = Me.OggettoSelezionato.Width
            Me.ParametroAltezzaControllo_internal = Me.OggettoSelezionato.Height
        End If
    End Sub

    ''' <summary>
    ''' Starts a border drag from the pressed handle (sender) and hides the frame while the object
    ''' changes size. The stored offset is the press position minus the handle's size, so it is zero
    ''' or negative: pressing a 6-pixel-wide handle at e.X=2 stores -4.
    ''' </summary>
    Private Sub Quadrato_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.SwTrascinamentoBordiInCorso_internal = True
        Me.NascondiRettangolo()
        Me.PictureBoxOffsetX_internal = e.X - sender.Width
        Me.PictureBoxOffsetY_internal = e.Y - sender.Height
    End Sub

    ''' <summary>
    ''' Ends a border drag and redraws the frame around the object's new bounds. OggettoSelezionato
    ''' is read without a null check, so an object must have been selected before a handle is
    ''' pressed.
    ''' </summary>
    Private Sub Quadrato_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.SwTrascinamentoBordiInCorso_internal = False
        Me.DisegnaRettangolo(Me.OggettoSelezionato.Left, Me.OggettoSelezionato.Top, Me.OggettoSelezionato.Width, Me.OggettoSelezionato.Height)
    End Sub

    ''' <summary>
    ''' Hides all eight handles and the four line strips. DisegnaRettangolo shows them again.
    ''' </summary>
    Public Sub NascondiRettangolo()
        Me.QuadratoNW_internal.Visible = False
        Me.QuadratoN_internal.Visible = False
        Me.QuadratoNE_internal.Visible = False
        Me.QuadratoE_internal.Visible = False
        Me.QuadratoSE_internal.Visible = False
        Me.QuadratoS_internal.Visible = False
        Me.QuadratoSW_internal.Visible = False
        Me.QuadratoW_internal.Visible = False
        Me.LineaN_internal.Visible = False
        Me.LineaE_internal.Visible = False
        Me.LineaS_internal.Visible = False
        Me.LineaW_internal.Visible = False
    End Sub

    ''' <summary>
    ''' Moves the selected object to the given page coordinates without touching the handles or the
    ''' thin rectangle.
    ''' </summary>
    Public Sub SpostaOggetto(ByVal x As Single, ByVal y As Single)
        Me.OggettoSelezionato.left = x
        Me.OggettoSelezionato.top = y
    End Sub


    ''' <summary>
    ''' Places the frame around the area x, y, width, height. Corner handles sit diagonally outside
    ''' the corners, and side handles are centered on their edge just outside it, with Int
    ''' truncating the halves. For x=100, width=50 and a 6-pixel handle, NW goes to left 94, N to
    ''' Int(100+25-3)=122 and NE to 150.
    ''' </summary>
    Public Sub DisegnaRettangolo(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single)
        Me.QuadratoNW_internal.Left = x - Me.QuadratoNW_internal.Width
        Me.QuadratoNW_internal.Top = y - Me.QuadratoNW_internal.Height

        Me.QuadratoN_internal.Left = Int(x + width / 2 - Me.QuadratoN_internal.Width / 2)
        Me.QuadratoN_internal.Top = y - Me.QuadratoN_internal.Height

        Me.QuadratoNE_internal.Left = x + width
        Me.QuadratoNE_internal.Top = y - Me.QuadratoNE_internal.Height

        Me.QuadratoE_internal.Left = x + width
        Me.QuadratoE_internal.Top = Int(y + height / 2 - Me.QuadratoE_internal.Height / 2)

        Me.QuadratoSE_internal.Left = x + width
        Me.QuadratoSE_internal.Top = y + height

        Me.QuadratoS_internal.Left = Int(x + width / 2 - Me.QuadratoS_internal.Width / 2)
        Me.QuadratoS_internal.Top = y + height

        Me.QuadratoSW_internal.Left = x - Me.QuadratoSW_internal.Width
        Me.QuadratoSW_internal.Top = y + height

        Me.QuadratoW_internal.Left = x - Me.QuadratoSW_internal.Width
        Me.QuadratoW_internal.Top = Int(y + height / 2 - Me.QuadratoW_internal.Height / 2)


        ' Each strip is a band as thick as a handle, running from one corner handle to the far
        ' side of the other. With NW at 94 and NE at 150, LineaN starts at 94 and is 56+6=62 wide,
        ' ending at 156 where NE ends. Math.Min and Math.Abs keep the width positive even if the
        ' corners are swapped by a negative size.
        Me.LineaN_internal.Left = Math.Min(Me.QuadratoNW_internal.Left, Me.QuadratoNE_internal.Left)
        Me.LineaN_internal.Top = Me.QuadratoNW_internal.Top
        Me.LineaN_internal.Width = Math.Abs(Me.QuadratoNW_internal.Left - Me.QuadratoNE_internal.Left) + Me.QuadratoNW_internal.Width
        Me.LineaN_internal.Height = Me.QuadratoN_internal.Height

        Me.LineaS_internal.Left = Math.Min(Me.QuadratoSW_internal.Left, Me.QuadratoSE_internal.Left)
        Me.LineaS_internal.Top = Me.QuadratoSW_internal.Top
        Me.LineaS_internal.Width = Math.Abs(Me.QuadratoSW_internal.Left - Me.QuadratoSE_internal.Left) + Me.QuadratoSW_internal.Width
        Me.LineaS_internal.Height = Me.QuadratoS_internal.Height

        ' The vertical strips start at the top corner handle and reach the bottom of the lower
        ' corner handle, the same formula turned on its side.
        Me.LineaW_internal.Left = Me.QuadratoNW_internal.Left
        Me.LineaW_internal.Top = Me.QuadratoNW_internal.Top
        Me.LineaW_internal.Width = Me.QuadratoW_internal.Width
        Me.LineaW_internal.Height = Math.Abs(Me.QuadratoNW_internal.Top - Me.QuadratoSW_internal.Top) + Me.QuadratoNW_internal.Height

        Me.LineaE_internal.Left = Me.QuadratoNE_internal.Left
        Me.LineaE_internal.Top = Me.QuadratoNE_internal.Top
        Me.LineaE_internal.Width = Me.QuadratoE_internal.Width
        Me.LineaE_internal.Height = Math.Abs(Me.QuadratoNE_internal.Top - Me.QuadratoSE_internal.Top) + Me.QuadratoNE_internal.Height

        ' Strips are brought to the front first and handles after them, so where they overlap at
        ' the corners the handles lie on top and get the mouse.
        Me.LineaN_internal.BringToFront()
        Me.LineaE_internal.BringToFront()
        Me.LineaS_internal.BringToFront()
        Me.LineaW_internal.BringToFront()
        Me.LineaN_internal.Visible = True
        Me.LineaE_internal.Visible = True
        Me.LineaS_internal.Visible = True
        Me.LineaW_internal.Visible = True

        Me.QuadratoNW_internal.BringToFront()
        Me.QuadratoN_internal.BringToFront()
        Me.QuadratoNE_internal.BringToFront()
        Me.QuadratoE_internal.BringToFront()
        Me.QuadratoSE_internal.BringToFront()
        Me.QuadratoS_internal.BringToFront()
        Me.QuadratoSW_internal.BringToFront()
        Me.QuadratoW_internal.BringToFront()
        Me.QuadratoNW_internal.Visible = True
        Me.QuadratoN_internal.Visible = True
        Me.QuadratoNE_internal.Visible = True
        Me.QuadratoE_internal.Visible = True
        Me.QuadratoSE_internal.Visible = True
        Me.QuadratoS_internal.Visible = True
        Me.QuadratoSW_internal.Visible = True
        Me.QuadratoW_internal.Visible = True
    End Sub

    ''' <summary>
    ''' Center of a span, with the half size truncated: x=10 and width=7 give 10+Int(3.5)=13. Int
    ''' rounds down, so width=-7 gives 10-4=6.
    ''' </summary>
    Public Function CentroX(ByVal x As Int32, ByVal width As Int32) As Int32
        Return x + Int(width / 2)
    End Function

    ''' <summary>
    ''' Same rule as CentroX, applied to the vertical span.
    ''' </summary>
    Public Function CentroY(ByVal y As Int32, ByVal height As Int32) As Int32
        Return y + Int(height / 2)
    End Function

    ''' <summary>
    ''' Drag of the east handle: moves the right edge and keeps the left edge fixed, and only while
    ''' a handle press has started a border drag. DoEvents runs first so queued window messages are
    ''' handled before each step.
    ''' </summary>
    Private Sub QuadratoE_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Application.DoEvents()
        Dim NuovaLarghezza As Int32
        Dim NuovoTop As Int32
        Dim NuovaX As Int32
        Dim NuovaAltezza As Int32
        If Me.SwTrascinamentoBordiInCorso_internal Then
            Me.SwPaginaModificata_internal = True

            Me.NascondiRettangolo()
            ' Pointer x on the page (handle left plus e.X, which is relative to the handle) minus
            ' the stored offset. Handle at 150, 6 wide, pressed at 2 (offset -4), with the pointer
            ' now at e.X=10, gives NuovaX=10+150+4=164. The handle is not moved during the drag,
            ' so sender.left stays where the press found it.
            NuovaX = e.X + sender.left - Me.PictureBoxOffsetX_internal

            NuovoTop = Me.OggettoSelezionato.Top
            ' Keeps the new edge at least one grid width right of the west handle's right side,
            ' which is the object's left edge when the handles are the same width. This check runs
            ' before the clamps and the snap.
            If NuovaX < Me.QuadratoW_internal.Left + Me.QuadratoW_internal.Width + LarghezzaGriglia_internal Then
                NuovaX = Me.QuadratoW_internal.Left + Me.QuadratoW_internal.Width + LarghezzaGriglia_internal
            End If

            ' The top is the object's unchanged top, clamped to the page height just as x is
            ' clamped to the page width.
            If NuovoTop < 0 Then
                NuovoTop = 0
            End If

            If NuovoTop > Me.PanelPagina.Height Then
                NuovoTop = Me.PanelPagina.Height
            End If

            If NuovaX < 0 Then
                NuovaX = 0
            End If

            If NuovaX > Me.PanelPagina.Width Then
                NuovaX = Me.PanelPagina.Width
            End If

            ' Snapping rounds down with Int: with a grid width of 10, 164 becomes 160. The top is
            ' snapped as well, so the NS branch below can move an object whose top is off the
            ' grid. The grid sizes must be nonzero here.
            If SwAllineaGriglia_internal Then
                NuovaX = Int(NuovaX / LarghezzaGriglia_internal) * LarghezzaGriglia_internal
                NuovoTop = Int(NuovoTop / AltezzaGriglia_internal) * AltezzaGriglia_internal
            End If

            Dim NuovaTopEstremoSinistro As Int32
            NuovaTopEstremoSinistro = Me.OggettoSelezionato.left
            Dim NuovoTopEstremoDestro As Int32
            NuovoTopEstremoDestro = NuovoTop
            ' The width comes from the new right edge and the current left: left 100 and NuovaX
            ' 160 give 60.
            NuovaLarghezza = NuovaX - Me.OggettoSelezionato.left
            NuovaAltezza = Me.OggettoSelezionato.Height
            ' The width changes only for objects resizable west to east. The left is written back
            ' unchanged.
            If Me.OggettoSelezionato.ResizableWE = True Then
                Me.OggettoSelezionato.left = NuovaTopEstremoSinistro
                Me.OggettoSelezionato.width = NuovaLarghezza
            End If
            ' For objects resizable north to south, the height is written back as it was and the
            ' top gets the clamped, possibly snapped value, so nothing changes unless snapping
            ' moved the top.
            If Me.OggettoSelezionato.ResizableNS = True Then
                Me.OggettoSelezionato.top = NuovoTopEstremoDestro
                Me.OggettoSelezionato.height = NuovaAltezza
            End If
        End If
    End Sub

    ''' <summary>
    ''' Drag of the west handle: moves the left edge and keeps the right edge fixed. NuovaX follows
    ''' the same offset rule as the east handler, which here puts it on the handle's right side, the
    ''' object's left edge.
    ''' </summary>
    Private Sub QuadratoW_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Application.DoEvents()
        Dim NuovaLarghezza As Int32
        Dim NuovoTop As Int32
        Dim NuovaX As Int32
        Dim NuovaAltezza As Int32
        If Me.SwTrascinamentoBordiInCorso_internal Then
            Me.SwPaginaModificata_internal = True

            Me.NascondiRettangolo()

            NuovaX = e.X + sender.left - Me.PictureBoxOffsetX_internal
            NuovoTop = Me.OggettoSelezionato.Top

            ' The left edge stays at least one grid width left of the east handle, whose left is
            ' the object's right edge, so the width stays at least one grid width before clamping
            ' and snapping.
            If NuovaX > Me.QuadratoE_internal.Left - LarghezzaGriglia_internal Then
                NuovaX = Me.QuadratoE_internal.Left - LarghezzaGriglia_internal
            End If

            If NuovoTop < 0 Then
                NuovoTop = 0
            End If

            If NuovoTop > Me.PanelPagina.Height Then
                NuovoTop = Me.PanelPagina.Height
            End If

            If NuovaX < 0 Then
                NuovaX = 0
            End If

            If NuovaX > Me.PanelPagina.Width Then
                NuovaX = Me.PanelPagina.Width
            End If

            If SwAllineaGriglia_internal Then
                ' Snapping rounds up with Math.Ceiling, toward the fixed right edge: with a grid
                ' of 10, 123 becomes 130.
                NuovaX = Math.Ceiling(NuovaX / LarghezzaGriglia_internal) * LarghezzaGriglia_internal
                NuovoTop = Math.Ceiling(NuovoTop / AltezzaGriglia_internal) * AltezzaGriglia_internal
            End If

            Dim NuovaTopEstremoSinistro As Int32
            NuovaTopEstremoSinistro = NuovaX
            Dim NuovoTopEstremoDestro As Int32
            NuovoTopEstremoDestro = NuovoTop
            ' The right edge, left plus width, is kept and the width is what remains after the new
            ' left: left 100, width 50 and NuovaX 120 give 150-120=30, and the object ends at left
            ' 120 with width 30.
            NuovaLarghezza = Me.OggettoSelezionato.left + Me.OggettoSelezionato.width - NuovaX
            NuovaAltezza = Me.OggettoSelezionato.Height
            If Me.OggettoSelezionato.ResizableWE = True Then
                Me.OggettoSelezionato.left = NuovaTopEstremoSinistro
                Me.OggettoSelezionato.width = NuovaLarghezza
            End If
            If Me.OggettoSelezionato.ResizableNS = True Then
                Me.OggettoSelezionato.top = NuovoTopEstremoDestro
                Me.OggettoSelezionato.height = NuovaAltezza
            End If
        End If
    End Sub

    ''' <summary>
    ''' Drag of the north handle: moves the top edge and keeps the bottom fixed, the vertical
    ''' counterpart of the west handler. The handle's top plus e.Y minus the stored offset puts
    ''' NuovoTop on the handle's bottom side, the object's top edge.
    ''' </summary>
    Private Sub QuadratoN_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Application.DoEvents()
        Dim NuovaLarghezza As Int32
        Dim NuovoTop As Int32
        Dim NuovaX As Int32
        Dim NuovaAltezza As Int32
        If Me.SwTrascinamentoBordiInCorso_internal Then
            Me.SwPaginaModificata_internal = True

            Me.NascondiRettangolo()

            NuovaX = Me.OggettoSelezionato.Left
            NuovoTop = e.Y + sender.top - Me.PictureBoxOffsetY_internal
            ' The top stays at least one grid height above the south handle, whose top is the
            ' object's bottom edge.
            If NuovoTop > Me.QuadratoS_internal.Top - AltezzaGriglia_internal Then
                NuovoTop = Me.QuadratoS_internal.Top - AltezzaGriglia_internal
            End If

            If NuovoTop < 0 Then
                NuovoTop = 0
            End If

            If NuovoTop > Me.PanelPagina.Height Then
                NuovoTop = Me.PanelPagina.Height
            End If

            If NuovaX < 0 Then
                NuovaX = 0
            End If

            If NuovaX > Me.PanelPagina.Width Then
                NuovaX = Me.PanelPagina.Width
            End If

            ' Both values round up to the grid with Math.Ceiling. The left is the object's current
            ' left, so the WE branch moves it only when snapping changes it.
            If SwAllineaGriglia_internal Then
                NuovaX = Math.Ceiling(NuovaX / LarghezzaGriglia_internal) * LarghezzaGriglia_internal
                NuovoTop = Math.Ceiling(NuovoTop / AltezzaGriglia_internal) * AltezzaGriglia_internal
            End If

            Dim NuovaTopEstremoSinistro As Int32
            NuovaTopEstremoSinistro = NuovaX
            Dim NuovoTopEstremoDestro As Int32
            NuovoTopEstremoDestro = NuovoTop
            NuovaLarghezza = Me.OggettoSelezionato.width
            ' The bottom, top plus height, is kept: top 40, height 20 and NuovoTop 30 give
            ' 60-30=30.
            NuovaAltezza = Me.OggettoSelezionato.top + Me.OggettoSelezionato.height - NuovoTop
            If Me.OggettoSelezionato.ResizableWE = True Then
                Me.OggettoSelezionato.left = NuovaTopEstremoSinistro
                Me.OggettoSelezionato.width = NuovaLarghezza
            End If
            If Me.OggettoSelezionato.ResizableNS = True Then
                Me.OggettoSelezionato.top = NuovoTopEstremoDestro
                Me.OggettoSelezionato.height = NuovaAltezza
            End If
        End If
    End Sub

    ''' <summary>
    ''' Drag of the south handle: moves the bottom edge and keeps the top fixed. NuovoTop holds the
    ''' new bottom taken from the pointer, computed as in the north handler.
    ''' </summary>
    Private Sub QuadratoS_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Application.DoEvents()
        Dim NuovaLarghezza As Int32
        Dim NuovoTop As Int32
        Dim NuovaX As Int32
        Dim NuovaAltezza As Int32
        If Me.SwTrascinamentoBordiInCorso_internal Then
            Me.SwPaginaModificata_internal = True

            Me.NascondiRettangolo()

            NuovaX = Me.OggettoSelezionato.Left
            NuovoTop = e.Y + sender.top - Me.PictureBoxOffsetY_internal
            ' The bottom stays at least one grid height below the north handle's bottom side,
            ' which is the object's top edge.
            If NuovoTop < Me.QuadratoN_internal.Top + Me.QuadratoN_internal.Height + AltezzaGriglia_internal Then
                NuovoTop = Me.QuadratoN_internal.Top + Me.QuadratoN_internal.Height + AltezzaGriglia_internal
            End If

            If NuovoTop < 0 Then
                NuovoTop = 0
            End If

            If NuovoTop > Me.PanelPagina.Height Then
                NuovoTop = Me.PanelPagina.Height
            End If

            If NuovaX < 0 Then
                NuovaX = 0
            End If

            If NuovaX > Me.PanelPagina.Width Then
                NuovaX = Me.PanelPagina.Width
            End If

            ' Snapping rounds down with Int, toward the fixed top.
            If SwAllineaGriglia_internal Then
                NuovaX = Int(NuovaX / LarghezzaGriglia_internal) * LarghezzaGriglia_internal
                NuovoTop = Int(NuovoTop / AltezzaGriglia_internal) * AltezzaGriglia_internal
            End If

            Dim NuovaTopEstremoSinistro As Int32
            NuovaTopEstremoSinistro = NuovaX
            Dim NuovoTopEstremoDestro As Int32
            ' Here the NS branch writes back the current top, not a snapped value, so only the
            ' height changes.
            NuovoTopEstremoDestro = Me.OggettoSelezionato.Top
            NuovaLarghezza = Me.OggettoSelezionato.width
            ' The height is the new bottom minus the unchanged top: top 40 and NuovoTop 70 give
            ' 30.
            NuovaAltezza = NuovoTop - Me.OggettoSelezionato.top
            If Me.OggettoSelezionato.ResizableWE = True Then
                Me.OggettoSelezionato.left = NuovaTopEstremoSinistro
                Me.OggettoSelezionato.width = NuovaLarghezza
            End If
            If Me.OggettoSelezionato.ResizableNS = True Then
                Me.OggettoSelezionato.top = NuovoTopEstremoDestro
                Me.OggettoSelezionato.height = NuovaAltezza
            End If
        End If
    End Sub

End Class
