' A scrolling list control that stacks one row per "from" operation link and keeps its own height
' in step with those rows. Each new row is placed below the summed heights of the rows already
' present. Removing a row shifts the rows below it up and lowers every operation code above the
' removed one by one. After adding rows or removing them for a deleted operation, the height is
' recomputed: above the parent's height it raises the show-scroll-bar event, otherwise it fits the
' parent and raises the hide event. CaricaDati must run before adding rows so each row receives
' the parent reference.
Imports LanleRix.Forms.ListaOperazioniIngressiVirtuali

Public Class ListaOperazioniFromControlloScorrevole
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' AltezzaLista is the recomputed total height; AltezzaControllo is the height of the first
    ''' row.
    ''' </summary>
    Public Event ListaControlliControlloScorrevole_MostraVerticalScrollBar(ByVal AltezzaLista As Integer, ByVal AltezzaControllo As Integer)
    Public Event ListaControlliControlloScorrevole_NascondiVerticalScrollBar()
    ''' <summary>
    ''' Raised only by relaying the same-named request from a row, with its arguments unchanged.
    ''' </summary>
    Public Event RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1OperazioneFrom As Guid, ByVal SIDTipoSoluzione2OperazioneFrom As Guid, ByVal SIDTipoSoluzione3OperazioneFrom As Guid, ByVal CodiceOperazioneGoTo As Integer)
    ''' <summary>
    ''' Nothing until CaricaDati runs; every row created afterwards is built with this reference.
    ''' </summary>
    Private ControlloPadre_internal As ListaOperazioniControlloContenuto_virtual
    ''' <summary>
    ''' Overwritten by each add; the height recomputation counts it twice, once as the top margin
    ''' and once as the bottom margin.
    ''' </summary>
    Private DistanzaDalBordoSuperiore_internal As Integer = 0
    Private DistanzaDalBordoSinistro_internal As Integer = 0
    ''' <summary>
    ''' Size of the most recently added row, read back through the two read-only properties.
    ''' </summary>
    Private AltezzaControlloNellaLista_internal As Integer = 0
    Private LarghezzaControlloNellaLista_internal As Integer = 0


    Public Sub CaricaDati(ByRef ControlloPadre As ListaOperazioniControlloContenuto_virtual)
        Me.ControlloPadre_internal = ControlloPadre
    End Sub
    Public Function AggiungiOperazioneFrom(ByVal DistanzaDalBordoSuperiore As Integer, ByVal DistanzaDalBordoSinistro As Integer, ByVal CodiceOperazioneFrom As Integer, ByVal DescrizioneOperazioneFrom As String, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid) As ListaOperazioniFromControlloContenuto

        Dim NumeroControlli As Integer = 0
        Dim NuovoControllo As New ListaOperazioniFromControlloContenuto(Me.ControlloPadre_internal, CodiceOperazioneFrom, DescrizioneOperazioneFrom, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3)
        Dim SommaAltezzaControlliPrecedenti As Integer = 0

        ' Width is matched to the list before it is recorded; the height recomputation later
        ' narrows every row to the list width minus 5.
        NuovoControllo.Width = Me.Width

        Me.AltezzaControlloNellaLista_internal = NuovoControllo.Height
        Me.LarghezzaControlloNellaLista_internal = NuovoControllo.Width
        Me.DistanzaDalBordoSuperiore_internal = DistanzaDalBordoSuperiore
        Me.DistanzaDalBordoSinistro_internal = DistanzaDalBordoSinistro

        If Me.Controls.Count = 0 Then
            NuovoControllo.Top = DistanzaDalBordoSuperiore
        Else
            ' Sums the heights of all existing rows, so with three 30-pixel rows and an offset of
            ' 10 the new row gets Top = 100.
            For NumeroControlli = 0 To Me.Controls.Count - 1 Step 1
                SommaAltezzaControlliPrecedenti += Me.Controls.Item(NumeroControlli).Height
            Next
            NuovoControllo.Top = SommaAltezzaControlliPrecedenti + DistanzaDalBordoSuperiore
        End If

        NuovoControllo.Left = DistanzaDalBordoSinistro
        ' Anchoring left and right makes the row stretch when the list is resized.
        NuovoControllo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        AddHandler NuovoControllo.RichiestaEliminazioneCollegamentoOperazioneSenzaRenumber, AddressOf HANDLER_RichiestaRimozioneCollegamentoOperazioneSenzaRenumber
        Me.Controls.Add(NuovoControllo)
        ' The recomputation reads Me.Parent.Height, so the control must already sit inside a
        ' parent.
        RicalcolaEImpostaNuovaAltezzaListaControlliInterna()

        Return NuovoControllo
    End Function
    Public Function RimuoviCollegamentoOperazioneFrom(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid) As Boolean
        Dim ControlloRimosso As Boolean = False
        Dim ControlloDaRimuovere As ListaOperazioniFromControlloContenuto = Nothing
        Dim ControlloTrovato As Boolean = False
        Dim TopControlloDaRimuovere As Integer = 0

        ' Every child is cast to the row type, and a match needs the code and all three Guids to
        ' be equal; the first match wins.
        For Each Controllo As ListaOperazioniFromControlloContenuto In Me.Controls
            If Controllo.CodiceOperazioneFrom = CodiceOperazioneFrom And Controllo.SIDTipoSoluzione1OperazioneFrom = SIDTipoSoluzione1 And Controllo.SIDTipoSoluzione2OperazioneFrom = SIDTipoSoluzione2 And Controllo.SIDTipoSoluzione3OperazioneFrom = SIDTipoSoluzione3 Then
                ControlloTrovato = True
                TopControlloDaRimuovere = Controllo.Top
                ControlloDaRimuovere = Controllo
                Exit For
            End If
        Next

        If ControlloTrovato Then
            ' Each row below the removed one moves up by its own height, which equals the removed
            ' row's height when all rows share one height.
            For Each Controllo As ListaOperazioniFromControlloContenuto In Me.Controls
                If Controllo.Top > TopControlloDaRimuovere Then
                    Controllo.Top = Controllo.Top - Controllo.Height
                End If
            Next
            Me.Controls.Remove(ControlloDaRimuovere)
            ControlloDaRimuovere.Dispose()
            ControlloRimosso = True

            ' Codes above the removed one drop by one, so codes 2, 4, 5 become 2, 3, 4 after
            ' removing 3.
            For Each Controllo As ListaOperazioniFromControlloContenuto In Me.Controls
                If Controllo.CodiceOperazioneFrom > CodiceOperazioneFrom Then
                    Controllo.CodiceOperazioneFrom -= 1
                End If
            Next
        Else
            ' When no row matches, the user sees a critical message and the function returns
            ' False.
            MsgBox(My.Resources.L_operazione_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return ControlloRimosso
    End Function

    Public Sub EseguiRinominaOperazione(ByVal CodiceOperazione As Integer, ByVal NuovaDescrizioneOperazione As String)

        For Each Controllo As ListaOperazioniFromControlloContenuto In Me.Controls
            ' Every row with the matching code is renamed, not just the first.
            If Controllo.CodiceOperazioneFrom = CodiceOperazione Then Controllo.RinominaOperazione(NuovaDescrizioneOperazione)
        Next
    End Sub

    Public Sub RimuoviCollegamentiOperazioneEliminata(ByVal CodiceOperazioneEliminata As Integer)
        Dim ListaControlliDaEliminare As New List(Of ListaOperazioniFromControlloContenuto)
        Dim ControlloATM As ListaOperazioniFromControlloContenuto

        ' A single pass both collects rows to delete and renumbers later codes; deletion waits
        ' until after the loop so Controls does not change while it is being enumerated.
        For Each Controllo As ListaOperazioniFromControlloContenuto In Me.Controls
            ControlloATM = Controllo

            If ControlloATM.CodiceOperazioneFrom = CodiceOperazioneEliminata Then
                ListaControlliDaEliminare.Add(ControlloATM)
            End If

            If ControlloATM.CodiceOperazioneFrom > CodiceOperazioneEliminata Then
                ControlloATM.CodiceOperazioneFrom -= 1
            End If
        Next

        For Each elemento As ListaOperazioniFromControlloContenuto In ListaControlliDaEliminare
            For Each Controllo As ListaOperazioniFromControlloContenuto In Me.Controls
                ' With rows at Top 10, 40 and 70, each 30 high, removing the row at 40 moves the
                ' row at 70 up to 40.
                If Controllo.Top > elemento.Top Then
                    Controllo.Top = Controllo.Top - elemento.Height
                End If
            Next
            Me.Controls.Remove(elemento)
            elemento.Dispose()
        Next
        RicalcolaEImpostaNuovaAltezzaListaControlliInterna()

    End Sub

    ''' <summary>
    ''' Only rewrites matching codes; no row is moved or removed and the height is not recomputed.
    ''' </summary>
    Public Sub ModificaCodiceOperazione(ByVal CodiceOperazione As Integer, ByVal NuovoCodiceOperazione As Integer)
        Dim ListaControlliDaEliminare As New List(Of ListaOperazioniFromControlloContenuto)
        Dim ControlloATM As ListaOperazioniFromControlloContenuto

        For Each Controllo As ListaOperazioniFromControlloContenuto In Me.Controls
            ControlloATM = Controllo

            If ControlloATM.CodiceOperazioneFrom = CodiceOperazione Then
                ControlloATM.CodiceOperazioneFrom = NuovoCodiceOperazione
            End If

        Next

    End Sub

    Public Sub RicalcolaEImpostaNuovaAltezzaListaControlliInterna()
        Dim NuovaAltezza As Integer
        Dim AltezzaControllo As Integer = 0

        If Me.Controls.Count > 0 Then
            AltezzaControllo = Me.Controls.Item(0).Height
            ' Assumes all rows share the first row's height: four 25-pixel rows with an offset of
            ' 10 give 4 × 25 + 20 = 120.
            NuovaAltezza = (AltezzaControllo * Me.Controls.Count) + (DistanzaDalBordoSuperiore_internal * 2)

            For Index As Integer = 0 To Me.Controls.Count - 1 Step 1
                CType(Me.Controls.Item(Index), ListaOperazioniFromControlloContenuto).Width = Me.Width - 5
            Next
        Else
            ' An empty list takes the parent's height, which always leads to the hide branch
            ' below.
            NuovaAltezza = Me.Parent.Height
        End If

        ' The strict comparison means a list exactly as tall as its parent hides the scroll bar.
        If NuovaAltezza > Me.Parent.Height Then
            Me.Height = NuovaAltezza
            RaiseEvent ListaControlliControlloScorrevole_MostraVerticalScrollBar(NuovaAltezza, AltezzaControllo)

        Else
            Me.Height = Me.Parent.Height
            RaiseEvent ListaControlliControlloScorrevole_NascondiVerticalScrollBar()

        End If

    End Sub
    Public Sub EliminaTuttiIControlli()
        ' With no children the array bound is -1, giving an empty array, so the loop does nothing;
        ' rows are detached by Clear before each one is disposed.
        Dim ControlliDaEliminare(Me.Controls.Count - 1) As Control
        Me.Controls.CopyTo(ControlliDaEliminare, 0)
        Me.Controls.Clear()
        For Each ControlloDaEliminare As Control In ControlliDaEliminare
            ControlloDaEliminare.Dispose()
        Next
    End Sub
    Private Sub HANDLER_RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1OperazioneFrom As Guid, ByVal SIDTipoSoluzione2OperazioneFrom As Guid, ByVal SIDTipoSoluzione3OperazioneFrom As Guid, ByVal CodiceOperazioneGoTo As Integer)
        RaiseEvent RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(CodiceOperazioneFrom, SIDTipoSoluzione1OperazioneFrom, SIDTipoSoluzione2OperazioneFrom, SIDTipoSoluzione3OperazioneFrom, CodiceOperazioneGoTo)
    End Sub
    ''' <summary>
    ''' Returns 0 until the first row has been added.
    ''' </summary>
    Public ReadOnly Property AltezzaControlloNellaLista() As Integer
        Get
            Return Me.AltezzaControlloNellaLista_internal
        End Get
    End Property
    Public ReadOnly Property LarghezzaControlloNellaLista() As Integer
        Get
            Return Me.LarghezzaControlloNellaLista_internal
        End Get
    End Property

    Private Sub ListaControlliInterna_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
End Class
