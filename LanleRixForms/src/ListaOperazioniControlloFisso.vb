' Wraps a scrolling inner list of operation controls in a fixed-size frame with a vertical
' scrollbar. Scrolling works by setting the inner list's Top to minus the scrollbar Value, so the
' frame shows only the part of the list that falls inside its own height. Loading data and adding
' or removing controls are passed on to the inner list. The inner list raises events telling this
' frame to show or hide the scrollbar, and that its values changed. Wheel steps, whether over the
' scrollbar or over the list, move Value by LargeChange and stay within the range the scrollbar
' can reach.
Imports LanleRix.Forms.DichiarazioniEventi
Imports System.ComponentModel
Imports System.Xml.Linq

Public Class ListaOperazioniControlloFisso

    ''' <summary>
    ''' Top and left offsets in pixels, passed to the inner list when the initial control is added.
    ''' </summary>
    Private Const DISTANZA_DAL_BORDO_SUPERIORE As Integer = 5
    Private Const DISTANZA_DAL_BORDO_SINISTRO As Integer = 0

    ''' <summary>
    ''' Set by CaricaDati and starts as LARGE_CHANGE; in this class the value is only stored, never
    ''' passed on.
    ''' </summary>
    Dim TipoSaltoScrollBar_internal As TipoSaltoScrollBar = TipoSaltoScrollBar.LARGE_CHANGE
    ''' <summary>
    ''' Holds the highest Value the user can reach by dragging, which is Maximum - LargeChange + 1.
    ''' It is refreshed on the inner list's Load and whenever the scrollbar range is recomputed.
    ''' </summary>
    Dim ScrollBarMaximumImpostabileDaGUI_internal As Integer = 0

    ''' <summary>
    ''' Copies of the connection settings given to CaricaDati; the same values are also passed to
    ''' the inner list.
    ''' </summary>
    Dim NomeServer_internal As String = ""
    Dim NomeDatabase_internal As String = ""
    Dim ConnectionTimeOut_internal As Int16 = 0
    Dim SIDOrganizzazione_internal As Guid = GUID_NULLO


#Region " Eventi "

    ''' <summary>
    ''' Passes on the inner list's value-changed notification, so a host only has to listen to this
    ''' frame.
    ''' </summary>
    Public Event ValoriModificati()

#End Region

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

#Region " Metodi Pubblici "

    ''' <summary>
    ''' Stores every setting first, then forwards only the connection data to the inner list.
    ''' </summary>
    Public Sub CaricaDati(ByVal TipoSaltoScrollbar As TipoSaltoScrollBar, _
                          ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Int16, _
                          ByVal SIDOrganizzazione As Guid)

        TipoSaltoScrollBar_internal = TipoSaltoScrollbar
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione

        ControlloListaControlliScorrevole.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione)

    End Sub

    Public Function AggiungiOggettoControlloIniziale() As ListaOperazioniControlloContenuto_virtual

        ' Uses the fixed offsets, so the first control sits 5 pixels below the top edge and flush
        ' with the left edge.
        Return ControlloListaControlliScorrevole.AggiungiOggettoControlloIniziale(DISTANZA_DAL_BORDO_SUPERIORE, DISTANZA_DAL_BORDO_SINISTRO)

    End Function

    Public Function AggiungiOggettoControlloTicketIT(ByVal IndiceOggetto As Integer, _
                                                     ByVal DescrizioneOperazione As String, _
                                                     ByVal NoteOperazione As String, _
                                                     ByVal SIDTipoProblema1 As Guid, _
                                                     ByVal SIDTipoProblema2 As Guid, _
                                                     ByVal SIDTipoProblema3 As Guid, _
                                                     ByVal SwCompatibileConServiziEnterprise As Boolean, _
                                                     ByVal SwCompatibileConPostazioni As Boolean, _
                                                     ByVal SwCompatibileConPostazioniOggettiHardwareContenuti As Boolean, _
                                                     ByVal SwCompatibileConOggettiHardware As Boolean, _
                                                     ByVal TipoOggetto As TipoOggettoOperazionePianoOperativo, _
                                                     ByVal SIDOggetto As Guid, _
                                                     ByVal SwContrattoNessunContratto As Boolean, _
                                                     ByVal SwContrattoUsaContrattoPredefinitoOggetto As Boolean, _
                                                     ByVal SwContrattoSpecificaUnContratto As Boolean, _
                                                     ByVal SIDContratto As Guid, _
                                                     ByVal SIDPriorità As Guid, _
                                                     ByVal SIDCopertura As Guid, _
                                                     ByVal SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto As Boolean, _
                                                     ByVal SwGruppoSupportoSpecificaUnGruppoSupporto As Boolean, _
                                                     ByVal SIDTipoGruppoSupporto1 As Guid, _
                                                     ByVal SIDTipoGruppoSupporto2 As Guid, _
                                                     ByVal SIDGruppoSupporto As Guid) As ListaOperazioniControlloContenuto_virtual

        ' Every argument goes unchanged to the inner list, which creates the control and returns
        ' it.
        Return ControlloListaControlliScorrevole.AggiungiOggettoControlloTicketIT(IndiceOggetto, DescrizioneOperazione, NoteOperazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SwCompatibileConServiziEnterprise, SwCompatibileConPostazioni, SwCompatibileConPostazioniOggettiHardwareContenuti, SwCompatibileConOggettiHardware, TipoOggetto, SIDOggetto, SwContrattoNessunContratto, SwContrattoUsaContrattoPredefinitoOggetto, SwContrattoSpecificaUnContratto, SIDContratto, SIDPriorità, SIDCopertura, SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto, SwGruppoSupportoSpecificaUnGruppoSupporto, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto)

    End Function

    Public Sub EliminaTuttiIControlli()

        ControlloListaControlliScorrevole.EliminaTuttiIControlli()

    End Sub

    Public Sub NascondiScrollBarVerticale()

        ' Value and Top are reset together. Hiding the bar alone would leave the list shifted up,
        ' with no way to scroll it back.
        ScrollBarVerticale.Value = 0
        ScrollBarVerticale.Hide()

        ControlloListaControlliScorrevole.Top = 0

    End Sub

    Public ReadOnly Property AltezzaControlloNellaLista() As Integer
        Get
            Return ControlloListaControlliScorrevole.AltezzaControlloNellaLista
        End Get
    End Property

    Public ReadOnly Property LarghezzaControlloNellaLista() As Integer
        Get
            Return ControlloListaControlliScorrevole.LarghezzaControlloNellaLista
        End Get
    End Property

    Public ReadOnly Property ListaOperazioniXML() As XElement
        Get

            Dim ElencoControlli As New XElement("ListaOperazioni")

            Dim OggettoControllo As ListaOperazioniControlloContenuto_virtual

            ' The For Each casts each child to ListaOperazioniControlloContenuto_virtual, so a
            ' child of any other type raises an InvalidCastException. Elements follow the order of
            ' the Controls collection. With no children, the result is an empty ListaOperazioni
            ' element.
            For Each OggettoControllo In Me.ControlloListaControlliScorrevole.Controls
                ElencoControlli.Add(OggettoControllo.OperazioneXML)
            Next

            Return ElencoControlli

        End Get
    End Property

#End Region

#Region " Eventi "

    Private Sub ListaControlliControlloFisso_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ListaControlliEsterna_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Resizing the frame changes how much of the list is visible, so the inner list height is
        ' recalculated.
        ControlloListaControlliScorrevole.RicalcolaEImpostaNuovaAltezzaListaControlliInterna()

    End Sub

    Private Sub ScrollBarVerticale_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ScrollBarVerticale.MouseWheel

        ' Wheel up steps back by LargeChange and stops at 0. Example: Value 60 with LargeChange
        ' 100 goes to 0, not -40, which the scrollbar would reject as out of range.
        If e.Delta > 0 Then
            If ScrollBarVerticale.Value >= ScrollBarVerticale.LargeChange Then
                ScrollBarVerticale.Value -= ScrollBarVerticale.LargeChange
            Else
                ScrollBarVerticale.Value = 0
            End If
        End If

        If e.Delta < 0 Then
            ' Wheel down steps forward only while the result stays below the reachable limit;
            ' otherwise it jumps to that limit, Maximum - LargeChange + 1. Example: with Maximum
            ' 790 and LargeChange 100, Value 500 goes to 600, while 600 (not below 590) goes to
            ' 691.
            If ScrollBarVerticale.Value < ScrollBarVerticale.Maximum - (ScrollBarVerticale.LargeChange * 2) Then
                ScrollBarVerticale.Value += ScrollBarVerticale.LargeChange
            Else
                ScrollBarVerticale.Value = ScrollBarVerticale.Maximum - (ScrollBarVerticale.LargeChange - 1)
            End If
        End If

        ' Moves the list up by Value pixels. At 691 with a list height of 1000, the list's bottom
        ' lands at 309, the frame height in the example below.
        ControlloListaControlliScorrevole.Top = 0 - ScrollBarVerticale.Value

    End Sub

    Private Sub ScrollBarVerticale_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollBarVerticale.Scroll

        ' Dragging and clicking on the scrollbar use the same Top = -Value mapping as the wheel.
        ControlloListaControlliScorrevole.Top = 0 - ScrollBarVerticale.Value

    End Sub

    ''' <summary>
    ''' Receives the inner list's height. The range is set before Show, so the bar appears already
    ''' sized.
    ''' </summary>
    Private Sub ControlloListaControlliControlloScorrevole_MostraVerticalScrollBar(ByVal AltezzaLista As Integer) Handles ControlloListaControlliScorrevole.ListaControlliControlloScorrevole_MostraVerticalScrollBar

        ' The reachable value, Maximum - LargeChange + 1, is the list height minus the visible
        ' height. Example: AltezzaLista 1000 and Height 309 give Maximum 790.
        ScrollBarVerticale.Maximum = AltezzaLista - Me.Height + ScrollBarVerticale.LargeChange - 1

        ' Recomputed here because Maximum has just changed. Example: Maximum 790 and LargeChange
        ' 100 give 691.
        ScrollBarMaximumImpostabileDaGUI_internal = ScrollBarVerticale.Maximum - ScrollBarVerticale.LargeChange + 1

        ScrollBarVerticale.Show()

    End Sub

    Private Sub ControlloListaControlliControlloScorrevole_NascondiVerticalScrollBar() Handles ControlloListaControlliScorrevole.ListaControlliControlloScorrevole_NascondiVerticalScrollBar

        ' Goes through NascondiScrollBarVerticale, so the list is also scrolled back to the top.
        NascondiScrollBarVerticale()

    End Sub

    Private Sub ControlloListaControlliScorrevole_ListaControlliControlloScorrevole_ValoriModificati() Handles ControlloListaControlliScorrevole.ListaControlliControlloScorrevole_ValoriModificati

        RaiseEvent ValoriModificati()

    End Sub

    Private Sub ControlloListaControlliControlloScorrevole_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloListaControlliScorrevole.Load

        ' Sets the first reachable maximum from the scrollbar's design-time Maximum and
        ' LargeChange, before the inner list reports any height.
        ScrollBarMaximumImpostabileDaGUI_internal = ScrollBarVerticale.Maximum - ScrollBarVerticale.LargeChange + 1

    End Sub

    ''' <summary>
    ''' Repeats the scrollbar's wheel stepping, so the wheel also works while the pointer is over
    ''' the list.
    ''' </summary>
    Private Sub ControlloListaControlliScorrevole_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ControlloListaControlliScorrevole.MouseWheel

        If e.Delta > 0 Then
            If ScrollBarVerticale.Value >= ScrollBarVerticale.LargeChange Then
                ScrollBarVerticale.Value -= ScrollBarVerticale.LargeChange
            Else
                ScrollBarVerticale.Value = 0
            End If
        End If

        ' Scrolling down is skipped while the bar is hidden. NascondiScrollBarVerticale has
        ' already reset Value to 0, so the list stays at Top 0.
        If e.Delta < 0 AndAlso ScrollBarVerticale.Visible Then
            If ScrollBarVerticale.Value < ScrollBarVerticale.Maximum - (ScrollBarVerticale.LargeChange * 2) Then
                ScrollBarVerticale.Value += ScrollBarVerticale.LargeChange
            Else
                ScrollBarVerticale.Value = ScrollBarVerticale.Maximum - (ScrollBarVerticale.LargeChange - 1)
            End If
        End If

        ControlloListaControlliScorrevole.Top = 0 - ScrollBarVerticale.Value

    End Sub

    Private Sub ControlloListaControlliControlloScorrevole_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloListaControlliScorrevole.Resize

        ' Any exception from the recalculation during this resize is caught and discarded, so it
        ' never leaves the event handler.
        Try

            ControlloListaControlliScorrevole.RicalcolaEImpostaNuovaAltezzaListaControlliInterna()

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
