''' <summary>
''' Stacks task panels one panel-height apart and sizes itself to them. The host uses the events to
''' show or hide its scroll bar.
''' </summary>
Public Class ListaTaskConnettoreOpenInterna

    Public Event MostraVerticalScrollBar(ByVal AltezzaLista As Integer, ByVal AltezzaControllo As Integer)
    Public Event NascondiVerticalScrollBar()
    Public Event OggettoConnettoreRimosso(ByRef ConnettoreRemoto As DormeNix.RemoteMethods.ConnectorMethods)

    Private ConnettoreRemoto_internal As DormeNix.RemoteMethods.ConnectorMethods
    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    Private ConnectionTimeOut_internal As String

    '#############################################################################
    'I Campi qui sotto riportati vengono utilizzati ed impostati facendo un push
    'sui rispettivi campi (Public) indicati senza il suffisso "_internal".
    '#############################################################################
    Private DistanzaDalBordoSuperiore_internal As Integer = 0
    Private AltezzaControlloNellaLista_internal As Integer = 0
    Private LarghezzaControlloNellaLista_internal As Integer = 0

    ''' <summary>
    ''' Must run before AggiungiOggettoControllo, which builds each panel from these values.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByRef ConnettoreRemoto As DormeNix.RemoteMethods.ConnectorMethods)
        Me.NomeServer_internal = NomeServer
        Me.NomeDatabase_internal = NomeDatabase
        Me.ConnectionTimeOut_internal = CStr(ConnectionTimeOut)
        Me.ConnettoreRemoto_internal = ConnettoreRemoto

    End Sub

    Public Function AggiungiOggettoControllo(ByVal ProgressivoTicket As Integer, ByVal DistanzaDalBordoSuperiore As Integer, _
                                      ByVal DistanzaDalBordoSinistro As Integer) As ControlloTaskConnettoreOpen

        ' The first argument is the panel's position, which is the count before it is added.
        Dim controllo As ControlloTaskConnettoreOpen = New ControlloTaskConnettoreOpen(Me.Controls.Count, NomeServer_internal, NomeDatabase_internal, CShort(ConnectionTimeOut_internal), Me.ConnettoreRemoto_internal)

        Me.AltezzaControlloNellaLista_internal = controllo.Height
        Me.LarghezzaControlloNellaLista_internal = controllo.Width

        ' Only the last gap is kept. The height recalculation adds it twice, above and below.
        Me.DistanzaDalBordoSuperiore_internal = DistanzaDalBordoSuperiore

        If Me.Controls.Count = 0 Then
            controllo.Top = DistanzaDalBordoSuperiore
        Else
            ' Assumes every panel has this panel's height. Example: height 40, gap 5 and two
            ' panels present give Top = 2*40+5 = 85. The branch above gives the same value for an
            ' empty list.
            controllo.Top = (Me.Controls.Count * controllo.Height) + DistanzaDalBordoSuperiore
        End If

        controllo.Left = DistanzaDalBordoSinistro

        ' Added only after Top is computed, because the count must exclude this panel.
        Me.Controls.Add(controllo)

        Me.RicalcolaEImpostaNuovaAltezzaListaControlliInterna()
        Return (controllo)
    End Function

    Public Sub ConnettoreRimosso(ByVal ConnettoreRemoto As DormeNix.RemoteMethods.ConnectorMethods)
        RaiseEvent OggettoConnettoreRimosso(ConnettoreRemoto)
    End Sub

    ''' <summary>
    ''' Reads Parent.Height, so it throws when the list has no parent. Example: four panels of 40
    ''' with gap 5 give 170. With a parent 150 high the list grows to 170 and the bar is shown. An
    ''' empty list takes the parent height and hides the bar.
    ''' </summary>
    Public Sub RicalcolaEImpostaNuovaAltezzaListaControlliInterna()
        '1) Ricalcolo la nuova altezza della ListaControlli.
        '2) Controllo se l'altezza della ListaControlli è > della dimensione del contenitore padre.
        '2.1) Se l'altezza è maggiore abilito la verticalScrollBar
        '2.2) Se l'altezza è minore di quella del contenitore padre disabilito la verticalScrollBar
        '3) Procedo ad impostare manualmente la larghezza di ogni singolo oggetto controllo presente all'interno dell'array dell'oggetto lista

        Dim Altezza As Integer
        Dim AltezzaDiUnControllo As Integer = 0
        Dim a As Integer = 0

        If Me.Controls.Count > 0 Then
            '1) Ricalcolo la nuova altezza della ListaControlli per adattarla al numero di oggetti inseriti all'interno della Collection
            '------------------------------------------------------------------------------------------------------------------------
            AltezzaDiUnControllo = Me.Controls.Item(0).Height
            Altezza = (AltezzaDiUnControllo * Me.Controls.Count) + (DistanzaDalBordoSuperiore_internal * 2)

            '2) Procedo ad impostare manualmente la larghezza di ogni singolo oggetto controllo presente all'interno 
            'dell'array dell'oggetto lista
            '------------------------------------------------------------------------------------------------------------------------
            For a = 0 To Me.Controls.Count - 1 Step 1
                ' Every child must be a ControlloTaskConnettoreOpen, otherwise the cast throws.
                Dim ControlloCorrente = CType(Me.Controls.Item(a), ControlloTaskConnettoreOpen)
                ' LarghezzaControlloNellaLista still reports the width a panel had when it was
                ' created.
                ControlloCorrente.Width = (Me.Width - 5)

            Next
        Else
            Altezza = (Me.Parent.Height)
        End If

        ' Equal heights count as fitting and hide the bar.
        If Altezza > Me.Parent.Height Then

            Me.Height = (Altezza)
            RaiseEvent MostraVerticalScrollBar(Altezza, AltezzaDiUnControllo)

        Else
            Me.Height = Me.Parent.Height
            RaiseEvent NascondiVerticalScrollBar()

        End If

    End Sub

    Public Sub EliminaTuttiIControlli()
        ' Height and scroll bar are not recalculated here. That waits for the next resize or added
        ' panel.
        For a As Integer = Me.Controls.Count - 1 To 0 Step -1
            Me.Controls.Item(a).Dispose()
        Next
        Me.Controls.Clear()
    End Sub

    Public ReadOnly Property AltezzaControlloNellaLista As Integer
        Get
            Return (AltezzaControlloNellaLista_internal)
        End Get
    End Property

    Public ReadOnly Property LarghezzaControlloNellaLista As Integer
        Get
            Return (LarghezzaControlloNellaLista_internal)
        End Get
    End Property

    Private Sub ListaControlliInterna_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
