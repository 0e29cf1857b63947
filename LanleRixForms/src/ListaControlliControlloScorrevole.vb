''' <summary>
''' Stacks ListaControlliControlloContenuto rows and sizes itself to fit them.
''' AggiungiOggettoControllo places each new row by multiplying the row count by the row height,
''' then calls RicalcolaEImpostaNuovaAltezzaListaControlliInterna. That method sums the row heights
''' plus two margins. If the total exceeds the parent's height, the control grows to it and raises
''' the show event with that height; otherwise it takes the parent's height and raises the hide
''' event. The size properties report the most recently added row.
''' </summary>
Public Class ListaControlliControlloScorrevole

    Private DistanzaDalBordoSuperiore_internal As Integer = 0
    Private AltezzaControlloNellaLista_internal As Integer = 0
    Private LarghezzaControlloNellaLista_internal As Integer = 0

    Public Event ListaControlliControlloScorrevole_MostraVerticalScrollBar(ByVal AltezzaLista As Integer)
    Public Event ListaControlliControlloScorrevole_NascondiVerticalScrollBar()

    Public Function AggiungiOggettoControllo(ByVal DistanzaDalBordoSuperiore As Integer, ByVal DistanzaDalBordoSinistro As Integer) As ListaControlliControlloContenuto

        Dim ControlloListaControlli As ListaControlliControlloContenuto

        ' The current child count becomes the new row's zero-based index.
        ControlloListaControlli = New ListaControlliControlloContenuto(Me.Controls.Count)

        AltezzaControlloNellaLista_internal = ControlloListaControlli.Height
        LarghezzaControlloNellaLista_internal = ControlloListaControlli.Width

        DistanzaDalBordoSuperiore_internal = DistanzaDalBordoSuperiore

        If Me.Controls.Count = 0 Then

            ControlloListaControlli.Top = DistanzaDalBordoSuperiore

        Else

            ' Rows are taken as equal in height. With margin 5 and rows of 30, the third row
            ' (count 2) gets Top 65. The count-zero branch gives the same value as this formula.
            ControlloListaControlli.Top = Me.Controls.Count * ControlloListaControlli.Height + DistanzaDalBordoSuperiore

        End If

        ControlloListaControlli.Left = DistanzaDalBordoSinistro

        Me.Controls.Add(ControlloListaControlli)

        Call RicalcolaEImpostaNuovaAltezzaListaControlliInterna()

        Return ControlloListaControlli

    End Function

    Public Sub RicalcolaEImpostaNuovaAltezzaListaControlliInterna()

        Dim AltezzaListaControlli As Integer
        Dim i As Integer
        Dim ControlloListaControlli As ListaControlliControlloContenuto

        AltezzaListaControlli = 0

        If Me.Controls.Count > 0 Then

            For i = 0 To Me.Controls.Count - 1

                ' Every child must be a ListaControlliControlloContenuto, or CType throws.
                ControlloListaControlli = CType(Me.Controls(i), ListaControlliControlloContenuto)

                '*** Predispone l'oggetto a venir visualizzato nell'eventuale parte scorrevole ***'
                ControlloListaControlli.Width = Me.Width - 5

                AltezzaListaControlli += ControlloListaControlli.Height
            Next

            ' The top margin is added twice, once as a bottom margin. Three rows of 30 with margin
            ' 5 give 100.
            AltezzaListaControlli = AltezzaListaControlli + (DistanzaDalBordoSuperiore_internal * 2)

        Else

            ' With no rows the height equals the parent's, so the check below takes the hide
            ' branch.
            AltezzaListaControlli = Me.Parent.Height

        End If

        ' The comparison is strict, so content exactly as tall as the parent hides the bar.
        If AltezzaListaControlli > Parent.Height Then

            Me.Height = AltezzaListaControlli

            RaiseEvent ListaControlliControlloScorrevole_MostraVerticalScrollBar(AltezzaListaControlli)

        Else

            Me.Height = Me.Parent.Height

            RaiseEvent ListaControlliControlloScorrevole_NascondiVerticalScrollBar()

        End If

    End Sub

    Public Sub EliminaTuttiIControlli()

        ' Children are disposed from last to first, because disposing a WinForms control removes
        ' it from Controls and shifts the later indexes.
        For i As Integer = Me.Controls.Count - 1 To 0 Step -1
            Me.Controls(i).Dispose()
        Next
        Me.Controls.Clear()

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
