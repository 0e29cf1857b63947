''' <summary>
''' Hosts the inner list and a vertical scroll bar. Scrolling works by moving the inner list up, so
''' its Top is kept equal to the negative of the scroll bar Value.
''' </summary>
Public Class ListaTaskConnettoreOpenEsterna

    Private Const DISTANZA_DAL_BORDO_SUPERIORE As Integer = 5
    Private Const DISTANZA_DAL_BORDO_SINISTRO As Integer = 0
    Private Const TIPO_SALTO_SCROLLBAR As TipoSaltoScrollBar = TipoSaltoScrollBar.SMALL_CHANGE
    Private Const REGISTRY_KEY_LM_LogiXtica_Connettori_DormeNix = "LogiXtica\Connettori\DormeNix"

    Private ScrollBarMaximumImpostabileDaGUI_internal As Integer = 0

    ''' <summary>
    ''' Returns 0 on every path. A Nothing connector leaves the list untouched. Panels are appended,
    ''' so call EliminaTuttiIControlli first when reloading.
    ''' </summary>
    Public Function CaricaDati(ByVal NomeServer As String, _
                        ByVal NomeDatabase As String, _
                        ByVal ConnectionTimeOut As Short, _
                        ByRef ConnettoreRemoto As DormeNix.RemoteMethods.ConnectorMethods) As Integer

        '1) Restituisce 0 se tutto è andato correttamente, altrimenti un valore != 0.

        Dim CodiceRitorno As Integer = 0
        Dim a As Integer = 0

        'Controllo se l'oggetto che mi è stato passato è != NULL.
        If Not ConnettoreRemoto Is Nothing Then

            'Carico all'interno del campo privato ConnettoreRemoto_internal riferimento passato.
            Me.ListaTicketConnettoreOpenInterna.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, ConnettoreRemoto)

            For a = 0 To (ConnettoreRemoto.NUMBER_OF_TASKS - 1) Step 1
                ' Adds one panel per task index, and none when NUMBER_OF_TASKS is 0. The 5 is the
                ' gap above the first panel.
                Me.ListaTicketConnettoreOpenInterna.AggiungiOggettoControllo(a, 5, 0)
            Next

        End If

        Return (CodiceRitorno)

    End Function

    Public Sub EliminaTuttiIControlli()
        Me.ListaTicketConnettoreOpenInterna.EliminaTuttiIControlli()
    End Sub

    ''' <summary>
    ''' Value and Top go back to 0 together, otherwise a hidden bar would leave the list shifted up.
    ''' </summary>
    Public Sub NascondiScrollBarVerticale()
        Me.ScrollBarVerticale.Value = 0
        Me.ScrollBarMaximumImpostabileDaGUI_internal = 0
        Me.ScrollBarVerticale.Hide()

        Me.ListaTicketConnettoreOpenInterna.Top = 0
    End Sub

    Public ReadOnly Property AltezzaControlloNellaLista As Integer
        Get
            Return (Me.ListaTicketConnettoreOpenInterna.AltezzaControlloNellaLista)
        End Get
    End Property

    Public ReadOnly Property LarghezzaControlloNellaLista As Integer
        Get
            Return (Me.ListaTicketConnettoreOpenInterna.LarghezzaControlloNellaLista)
        End Get
    End Property

    Private Sub ListaControlliEsterna_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ListaControlliEsterna_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' The inner list's height depends on this control's height, so it must be recomputed on
        ' every resize.
        Me.ListaTicketConnettoreOpenInterna.RicalcolaEImpostaNuovaAltezzaListaControlliInterna()
    End Sub

    ''' <summary>
    ''' A Delta that is not negative, zero included, scrolls up by one SmallChange.
    ''' </summary>
    Private Sub ListaControlliEsterna_MouseWheel(sender As Object, e As MouseEventArgs) Handles MyBase.MouseWheel
        Dim ValoreSmallIncremento As Integer = Me.ScrollBarVerticale.SmallChange

        If (e.Delta < 0) Then
            ' Clamped to the limit reachable by dragging rather than to Maximum, so the wheel and
            ' the thumb stop at the same place.
            If (Me.ScrollBarVerticale.Value + ValoreSmallIncremento) <= Me.ScrollBarMaximumImpostabileDaGUI_internal Then
                'Ho ancora abbondante spazio per incrementare il valore del SmallChange corrente.
                Me.ScrollBarVerticale.Value += ValoreSmallIncremento
            Else
                'Non ho più spazio per incrmentare il valore del SmallChange corrente ed
                'imposto il valore massimo impostabile.
                Me.ScrollBarVerticale.Value = Me.ScrollBarMaximumImpostabileDaGUI_internal
            End If
        Else
            If (Me.ScrollBarVerticale.Value - ValoreSmallIncremento) >= 0 Then
                'Ho ancora abbondante spazio per decrementare il valore del SmallChange corrente.
                Me.ScrollBarVerticale.Value -= ValoreSmallIncremento
            Else
                'Non ho più spazio per decrementare il valore del SmallChange corrente
                'e imposto il valore più basso impostabile.
                Me.ScrollBarVerticale.Value = 0
            End If
        End If

        ' Setting Value in code does not raise Scroll, so the list must be moved here as well.
        Me.ListaTicketConnettoreOpenInterna.Top = (0 - Me.ScrollBarVerticale.Value)


    End Sub

    Private Sub ScrollBarVerticale_Scroll(sender As Object, e As ScrollEventArgs) Handles ScrollBarVerticale.Scroll
        Me.ListaTicketConnettoreOpenInterna.Top = (0 - Me.ScrollBarVerticale.Value)
    End Sub

    Private Sub ListaTicketConnettoreOpenInterna_Load(sender As Object, e As EventArgs) Handles ListaTicketConnettoreOpenInterna.Load

    End Sub

    Private Sub ListaTicketConnettoreOpenInterna_MostraVerticalScrollBar(ByVal AltezzaLista As Integer, ByVal AltezzaControllo As Integer) Handles ListaTicketConnettoreOpenInterna.MostraVerticalScrollBar
        ' Example: a list 600 high in a control 150 high gives Maximum 549, and with LargeChange
        ' 100 the limit below is 450, the list height minus the visible height.
        Me.ScrollBarVerticale.Maximum = AltezzaLista - Me.Height + Me.ScrollBarVerticale.LargeChange - 1

        'ADESSACHELOHO IMPOSTATO IL .Maximum possibile dell'oggetto ScrollBarVerticale in relazione 
        'all'AltezzaLista, devo calcolare il valore massimo possibile che sarà impostabile dall'interfaccia
        'grafica in relazione al valore LargeChange.
        'N.B. IL VALORE .LargeChange può variare in relazione alle opzioni indicate al sistema.

        Me.ScrollBarMaximumImpostabileDaGUI_internal = (Me.ScrollBarVerticale.Maximum - Me.ScrollBarVerticale.LargeChange) + 1

        Me.ScrollBarVerticale.Show()

    End Sub

    Private Sub ListaTicketConnettoreOpenInterna_NascondiVerticalScrollBar() Handles ListaTicketConnettoreOpenInterna.NascondiVerticalScrollBar
        Me.NascondiScrollBarVerticale()
    End Sub

    Private Sub ListaTicketConnettoreOpenInterna_OggettoConnettoreRimosso(ByRef ConnettoreRemoto As DormeNix.RemoteMethods.ConnectorMethods) Handles ListaTicketConnettoreOpenInterna.OggettoConnettoreRimosso
        Me.EliminaTuttiIControlli()
    End Sub

    Private Sub ListaTicketConnettoreOpenInterna_Resize(sender As Object, e As EventArgs) Handles ListaTicketConnettoreOpenInterna.Resize
        ' Resize fires while Parent is still Nothing, when the designer sets Size before adding
        ' the list. The recalculation then reads Parent.Height and throws, and the exception is
        ' ignored.
        Try
            Me.ListaTicketConnettoreOpenInterna.RicalcolaEImpostaNuovaAltezzaListaControlliInterna()

        Catch ex As Exception

        End Try


    End Sub

End Class
