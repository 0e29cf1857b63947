' Stacks connector row controls vertically inside a container that resizes itself, and tells the
' host through events whether a vertical scroll bar is needed. Each added row is placed from the
' current row count, and adding it triggers the height recalculation. Change events from every row
' are relayed outward as one event. Clearing the list detaches those relays and disposes the rows.
Imports DormeNix.Metadata
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Public Class ListaControlliConnettoreOpenInterna
    Private DistanzaDalBordoSuperiore_internal As Integer = 0
    Private AltezzaControlloNellaLista_internal As Integer = 0
    Private LarghezzaControlloNellaLista_internal As Integer = 0

    Public Delegate Sub MostraVerticalScrollBarEventHandler(ByVal AltezzaLista As Integer, ByVal AltezzaControllo As Integer)
    Public Event MostraVerticalScrollBar As MostraVerticalScrollBarEventHandler
    Public Delegate Sub NascondiVerticalScrollBarEventHandler()
    Public Event NascondiVerticalScrollBar As NascondiVerticalScrollBarEventHandler
    Public Delegate Sub ListaConnettoriModificataEventHandler()
    Public Event ListaConnettoriModificata As ListaConnettoriModificataEventHandler

    Public Function AggiungiOggettoControllo(ByVal GUIDConnettore As Guid, ByVal ListaConnettori As SortedList(Of String, OpenConnector), ByVal VersioneInstallata As Version, ByVal VersioneMassimaDisponibile As Version, ByVal DistanzaDalBordoSuperiore As Integer, ByVal DistanzaDalBordoSinistro As Integer) As OggettoControlloConnettoreOpen
        Dim conn As New DormeNix.Metadata.Metadata(GUIDConnettore)

        ' The first argument is one more than the current row count, so the first row gets 1 and
        ' the third gets 3.
        Dim FN As New OggettoControlloConnettoreOpen(Me.Controls.Count + 1, GUIDConnettore, ListaConnettori, VersioneInstallata, VersioneMassimaDisponibile)
        AddHandler FN.ListaConnettoriModificata, AddressOf EseguiEvento_ListaConnettoriModificata
        ' These fields take the size of the most recently added row and stay 0 until the first
        ' add.
        AltezzaControlloNellaLista_internal = FN.Height
        LarghezzaControlloNellaLista_internal = FN.Width
        Me.DistanzaDalBordoSuperiore_internal = DistanzaDalBordoSuperiore
        ' Both branches give the same Top, because the count is 0 in the first case. For example,
        ' with a height of 30 and a top distance of 5, the third row (count 2) gets Top 65.
        If Me.Controls.Count = 0 Then
            FN.Top = DistanzaDalBordoSuperiore
        Else
            FN.Top = (Me.Controls.Count * FN.Height) + DistanzaDalBordoSuperiore
        End If
        FN.Left = DistanzaDalBordoSinistro
        Me.Controls.Add(FN)
        ' The height is recalculated after the row is added, so the new row is included in the
        ' count.
        RicalcolaEImpostaNuovaAltezzaListaControlliInterna()
        Return FN
    End Function

    ''' <summary>
    ''' Any row's change is re-raised as this list's own event.
    ''' </summary>
    Public Sub EseguiEvento_ListaConnettoriModificata()
        RaiseEvent ListaConnettoriModificata()
    End Sub

    ''' <summary>
    ''' Calcola l'altezza nuova dell'oggetto container delle opzioni in base al numero di controlli, alla dimensione di un controllo e alla distanza dal bordo superiore.
    ''' Imposta inoltre la nuova dimensione e stabilisce se mostrare o meno la scroll bar verticale tramite eventi
    ''' </summary>
    Public Sub RicalcolaEImpostaNuovaAltezzaListaControlliInterna()
        Dim AltezzaNuova As Integer
        Dim indice As Integer
        Dim Altezza As Integer = 0
        If Me.Controls.Count <= 0 Then
            ' An empty list fills the parent, so a Parent must be set before this runs.
            AltezzaNuova = Me.Parent.Height
        Else
            ' The first row's height is used for every row, so this assumes all rows are the same
            ' height.
            Altezza = Me.Controls(0).Height
            'calcolate la nuova altezza in base a quanto sopra inclusi i controlli che eventualmente verranno aggiunti
            AltezzaNuova = (Altezza * Me.Controls.Count) + (DistanzaDalBordoSuperiore_internal * 2)
            'Dato che la scrollbar potrebbe essere visibile riducete la larghezza per adattare lo spazio. Pare stranamente che meno 5 sia sempre sufficiente in ogni risoluzione
            For indice = 0 To Me.Controls.Count - 1
                ' Rows are resized to the container's width after it may have changed.
                CType(Me.Controls(indice), OggettoControlloConnettoreOpen).Width = Me.Width - 5
            Next
        End If

        ' For example, 4 rows of 30 with a top distance of 5 give 130. In a parent of height 100,
        ' the container becomes 130 and the scroll bar event receives 130 and 30.
        If AltezzaNuova > Me.Parent.Height Then
            Me.Height = AltezzaNuova
            RaiseEvent MostraVerticalScrollBar(AltezzaNuova, Altezza)
        Else
            Me.Height = Me.Parent.Height
            RaiseEvent NascondiVerticalScrollBar()
        End If
    End Sub

    Public Sub EliminaTuttiIControlli()
        ' With no rows, this array is empty and the loop below does nothing.
        Dim Rimossi(Me.Controls.Count - 1) As Control
        ' The rows are copied before Clear so they can still be unhooked and disposed afterwards.
        Me.Controls.CopyTo(Rimossi, 0)
        Me.Controls.Clear()
        For Each Rimosso As Control In Rimossi
            Dim Riga As OggettoControlloConnettoreOpen = TryCast(Rimosso, OggettoControlloConnettoreOpen)
            If Riga IsNot Nothing Then
                ' The relay is detached so a disposed row no longer raises this list's event.
                RemoveHandler Riga.ListaConnettoriModificata, AddressOf EseguiEvento_ListaConnettoriModificata
            End If
            Rimosso.Dispose()
        Next
    End Sub

    Public ReadOnly Property AltezzaControlloNellaLista() As Integer
        Get
            Return AltezzaControlloNellaLista_internal
        End Get
    End Property

    Public ReadOnly Property LarghezzaControlloNellaLista() As Integer
        Get
            Return LarghezzaControlloNellaLista_internal
        End Get
    End Property

    Private Sub ListaControlliInterna_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
End Class
