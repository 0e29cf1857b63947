' A user control that shows a score from 0 to 10 across the five PictureBoxVoto boxes, two points
' per box, by copying images from PictureBox00 to PictureBox10. ImpostaVotoCorrente redraws the
' boxes from a value. While the control is editable, the MouseMove handlers pick a value from the
' pointer position. A click on any box toggles read-only and editable through
' GestisciLetturaScrittura, and GestisciSfondo restyles the background to match.
' VotoCorrenteModificato fires on editable mouse moves and when a click leaves edit mode, never
' when the score is set by code.
Imports System.Drawing.Bitmap

Public Class ControlloValutazione

#Region " Variabili e Dichiarazioni "

    ''' <summary>
    ''' Carries the score at the time it is raised; it is raised on every editable mouse move even
    ''' if the value is unchanged, so handlers can run many times per second.
    ''' </summary>
    Public Event VotoCorrenteModificato(ByVal VotoCorrente As Byte)

    ''' <summary>
    ''' Mouse handlers only store 0 to 10, but ImpostaVotoCorrente stores any Byte it is given, so
    ''' values up to 255 can end up here.
    ''' </summary>
    Private VotoCorrente_internal As Byte
    ''' <summary>
    ''' When True, every filled box left of the pointer shows the image of the highest full level
    ''' reached (for example PictureBox06 for scores 5 and 6); when False, each box keeps its own
    ''' fixed image (02, 04, 06, 08).
    ''' </summary>
    Private SwMonocolore_internal As Boolean = True
    ''' <summary>
    ''' Starts True, so mouse moves do nothing until a click or CaricaDati makes the control
    ''' editable.
    ''' </summary>
    Private SwSolaLettura_internal As Boolean = True
#End Region

#Region " Metodi e Funzioni Pubbliche "

    ''' <summary>
    ''' Sets both flags, draws the starting score and applies the matching background; call it
    ''' before the control is shown so the background and images agree with the flags.
    ''' </summary>
    Public Sub CaricaDati(ByVal VotoIniziale As Byte, ByVal SwMonocolore As Boolean, ByVal SwSolaLettura As Boolean)
        SwMonocolore_internal = SwMonocolore
        SwSolaLettura_internal = SwSolaLettura

        ' The flags must be assigned first, because ImpostaVotoCorrente reads
        ' SwMonocolore_internal to choose images for scores 3 to 10.
        ImpostaVotoCorrente(VotoIniziale)
        VotoCorrente_internal = VotoIniziale

        ' Background styling is otherwise only refreshed on a click, so without this call the look
        ' would not follow the SwSolaLettura value passed in.
        GestisciSfondo()
    End Sub

    ''' <summary>
    ''' Toggles edit mode; leaving edit mode raises the event with the value last chosen by the
    ''' pointer, which acts as the commit of the score.
    ''' </summary>
    Private Sub GestisciLetturaScrittura()

        ' Editable going to read-only: lock and report; read-only going to editable: unlock
        ' without reporting.
        If Not SwSolaLettura_internal Then
            SwSolaLettura_internal = True
            RaiseEvent VotoCorrenteModificato(VotoCorrente_internal)
        Else
            SwSolaLettura_internal = False
        End If

        GestisciSfondo()
    End Sub

    ''' <summary>
    ''' Editable shows a white background with a single border, read-only is transparent with no
    ''' border.
    ''' </summary>
    Private Sub GestisciSfondo()
        If Not SwSolaLettura_internal Then
            Me.BackColor = Color.White
            Me.BorderStyle = BorderStyle.FixedSingle
        Else
            Me.BackColor = Color.Transparent
            Me.BorderStyle = BorderStyle.None
        End If
    End Sub

#End Region

#Region " Proprietà "

    ''' <summary>
    ''' Builds a new Bitmap sized to the control's current Width and Height each time it is read; a
    ''' zero width or height makes the Bitmap constructor throw.
    ''' </summary>
    Public ReadOnly Property Immagine() As System.Drawing.Image
        Get
            Immagine = New Bitmap(Me.Width, Me.Height)

        End Get

    End Property

#End Region

#Region " Gestione Controlli "

    ''' <summary>
    ''' All five MouseClick handlers route here, so a click on any box toggles the mode.
    ''' </summary>
    Private Sub PictureBoxVoto01_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxVoto01.MouseClick

        GestisciLetturaScrittura()

    End Sub

    ''' <summary>
    ''' The first box has three zones instead of two so the pointer can reach a score of 0.
    ''' </summary>
    Private Sub PictureBoxVoto01_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxVoto01.MouseMove

        If Not SwSolaLettura_internal Then

            ' With a 32 pixel wide box: X 5 gives 0, X 12 gives 1 (below 16), X 20 gives 2; if the
            ' width is 20 or less the half point is not beyond 10 and score 1 cannot be reached by
            ' mouse.
            If e.X < 10 Then
                PictureBoxVoto01.Image = PictureBox00.Image
                VotoCorrente_internal = 0
            ElseIf e.X < PictureBoxVoto01.Width / 2 Then
                PictureBoxVoto01.Image = PictureBox01.Image
                VotoCorrente_internal = 1
            Else
                PictureBoxVoto01.Image = PictureBox02.Image
                VotoCorrente_internal = 2
            End If

            ' Boxes to the right of the pointer are cleared so a move leftward erases a higher
            ' score drawn earlier.
            PictureBoxVoto02.Image = PictureBox00.Image
            PictureBoxVoto03.Image = PictureBox00.Image
            PictureBoxVoto04.Image = PictureBox00.Image
            PictureBoxVoto05.Image = PictureBox00.Image

            RaiseEvent VotoCorrenteModificato(VotoCorrente_internal)
        End If
    End Sub

    Private Sub PictureBoxVoto02_Click(sender As Object, e As System.EventArgs) Handles PictureBoxVoto02.Click
    End Sub

    Private Sub PictureBoxVoto02_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxVoto02.MouseClick

        GestisciLetturaScrittura()

    End Sub

    ''' <summary>
    ''' Same pattern as the first box, but the box to its left is filled first and the halves give 3
    ''' or 4.
    ''' </summary>
    Private Sub PictureBoxVoto02_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxVoto02.MouseMove

        If Not SwSolaLettura_internal Then

            ' In the single-image mode the left box shows PictureBox04 for both 3 and 4, matching
            ' what ImpostaVotoCorrente draws for those scores.
            If Not SwMonocolore_internal Then
                PictureBoxVoto01.Image = PictureBox02.Image
            Else
                PictureBoxVoto01.Image = PictureBox04.Image
            End If

            ' The division yields a Double, so an odd width such as 31 splits at 15.5 and X 15
            ' still gives 3.
            If e.X < PictureBoxVoto02.Width / 2 Then
                PictureBoxVoto02.Image = PictureBox03.Image
                VotoCorrente_internal = 3
            Else
                PictureBoxVoto02.Image = PictureBox04.Image
                VotoCorrente_internal = 4
            End If

            PictureBoxVoto03.Image = PictureBox00.Image
            PictureBoxVoto04.Image = PictureBox00.Image
            PictureBoxVoto05.Image = PictureBox00.Image

            RaiseEvent VotoCorrenteModificato(VotoCorrente_internal)
        End If
    End Sub

    Private Sub PictureBoxVoto03_Click(sender As Object, e As System.EventArgs) Handles PictureBoxVoto03.Click
    End Sub

    Private Sub PictureBoxVoto03_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxVoto03.MouseClick

        GestisciLetturaScrittura()

    End Sub

    ''' <summary>
    ''' Third box: fills boxes one and two, then the halves give 5 or 6.
    ''' </summary>
    Private Sub PictureBoxVoto03_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxVoto03.MouseMove

        If Not SwSolaLettura_internal Then

            If Not SwMonocolore_internal Then
                PictureBoxVoto01.Image = PictureBox02.Image
                PictureBoxVoto02.Image = PictureBox04.Image
            Else
                PictureBoxVoto01.Image = PictureBox06.Image
                PictureBoxVoto02.Image = PictureBox06.Image
            End If

            If e.X < PictureBoxVoto03.Width / 2 Then
                PictureBoxVoto03.Image = PictureBox05.Image
                VotoCorrente_internal = 5
            Else
                PictureBoxVoto03.Image = PictureBox06.Image
                VotoCorrente_internal = 6
            End If

            PictureBoxVoto04.Image = PictureBox00.Image
            PictureBoxVoto05.Image = PictureBox00.Image

            RaiseEvent VotoCorrenteModificato(VotoCorrente_internal)
        End If
    End Sub

    Private Sub PictureBoxVoto04_Click(sender As Object, e As System.EventArgs) Handles PictureBoxVoto04.Click
    End Sub

    Private Sub PictureBoxVoto04_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxVoto04.MouseClick

        GestisciLetturaScrittura()

    End Sub

    ''' <summary>
    ''' Fourth box: fills boxes one to three, then the halves give 7 or 8.
    ''' </summary>
    Private Sub PictureBoxVoto04_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxVoto04.MouseMove

        If Not SwSolaLettura_internal Then

            If Not SwMonocolore_internal Then
                PictureBoxVoto01.Image = PictureBox02.Image
                PictureBoxVoto02.Image = PictureBox04.Image
                PictureBoxVoto03.Image = PictureBox06.Image
            Else
                PictureBoxVoto01.Image = PictureBox08.Image
                PictureBoxVoto02.Image = PictureBox08.Image
                PictureBoxVoto03.Image = PictureBox08.Image
            End If

            If e.X < PictureBoxVoto04.Width / 2 Then
                PictureBoxVoto04.Image = PictureBox07.Image
                VotoCorrente_internal = 7
            Else
                PictureBoxVoto04.Image = PictureBox08.Image
                VotoCorrente_internal = 8
            End If

            PictureBoxVoto05.Image = PictureBox00.Image

            RaiseEvent VotoCorrenteModificato(VotoCorrente_internal)
        End If
    End Sub

    Private Sub PictureBoxVoto05_Click(sender As Object, e As System.EventArgs) Handles PictureBoxVoto05.Click
    End Sub

    Private Sub PictureBoxVoto05_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxVoto05.MouseClick

        GestisciLetturaScrittura()

    End Sub

    ''' <summary>
    ''' Fifth box: fills boxes one to four, then the halves give 9 or 10; nothing lies to its right
    ''' to clear.
    ''' </summary>
    Private Sub PictureBoxVoto05_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxVoto05.MouseMove

        If Not SwSolaLettura_internal Then

            If Not SwMonocolore_internal Then
                PictureBoxVoto01.Image = PictureBox02.Image
                PictureBoxVoto02.Image = PictureBox04.Image
                PictureBoxVoto03.Image = PictureBox06.Image
                PictureBoxVoto04.Image = PictureBox08.Image
            Else
                PictureBoxVoto01.Image = PictureBox10.Image
                PictureBoxVoto02.Image = PictureBox10.Image
                PictureBoxVoto03.Image = PictureBox10.Image
                PictureBoxVoto04.Image = PictureBox10.Image
            End If

            If e.X < PictureBoxVoto05.Width / 2 Then
                PictureBoxVoto05.Image = PictureBox09.Image
                VotoCorrente_internal = 9
            Else
                PictureBoxVoto05.Image = PictureBox10.Image
                VotoCorrente_internal = 10
            End If

            RaiseEvent VotoCorrenteModificato(VotoCorrente_internal)
        End If
    End Sub

    Private Sub ControlloValutazione_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

#End Region

#Region " Gestione Variabili "

    ''' <summary>
    ''' Public setter that stores the score and redraws all five boxes, without raising
    ''' VotoCorrenteModificato, so callers loading saved data do not trigger change handling.
    ''' </summary>
    Public Sub ImpostaVotoCorrente(ByVal VotoCorrente As Byte)
        VotoCorrente_internal = VotoCorrente

        Select Case VotoCorrente_internal
            Case 0
                PictureBoxVoto01.Image = PictureBox00.Image
                PictureBoxVoto02.Image = PictureBox00.Image
                PictureBoxVoto03.Image = PictureBox00.Image
                PictureBoxVoto04.Image = PictureBox00.Image
                PictureBoxVoto05.Image = PictureBox00.Image

            Case 1
                PictureBoxVoto01.Image = PictureBox01.Image
                PictureBoxVoto02.Image = PictureBox00.Image
                PictureBoxVoto03.Image = PictureBox00.Image
                PictureBoxVoto04.Image = PictureBox00.Image
                PictureBoxVoto05.Image = PictureBox00.Image

            Case 2
                PictureBoxVoto01.Image = PictureBox02.Image
                PictureBoxVoto02.Image = PictureBox00.Image
                PictureBoxVoto03.Image = PictureBox00.Image
                PictureBoxVoto04.Image = PictureBox00.Image
                PictureBoxVoto05.Image = PictureBox00.Image

            ' Odd scores put a half image in the last filled box; for 3 the second box gets
            ' PictureBox03 while the first gets PictureBox02 or PictureBox04 depending on
            ' SwMonocolore_internal.
            Case 3
                If Not SwMonocolore_internal Then
                    PictureBoxVoto01.Image = PictureBox02.Image
                    PictureBoxVoto02.Image = PictureBox03.Image
                Else
                    PictureBoxVoto01.Image = PictureBox04.Image
                    PictureBoxVoto02.Image = PictureBox03.Image
                End If

                PictureBoxVoto03.Image = PictureBox00.Image
                PictureBoxVoto04.Image = PictureBox00.Image
                PictureBoxVoto05.Image = PictureBox00.Image

            Case 4
                If Not SwMonocolore_internal Then
                    PictureBoxVoto01.Image = PictureBox02.Image
                    PictureBoxVoto02.Image = PictureBox04.Image
                Else
                    PictureBoxVoto01.Image = PictureBox04.Image
                    PictureBoxVoto02.Image = PictureBox04.Image
                End If

                PictureBoxVoto03.Image = PictureBox00.Image
                PictureBoxVoto04.Image = PictureBox00.Image
                PictureBoxVoto05.Image = PictureBox00.Image

            Case 5
                If Not SwMonocolore_internal Then
                    PictureBoxVoto01.Image = PictureBox02.Image
                    PictureBoxVoto02.Image = PictureBox04.Image
                    PictureBoxVoto03.Image = PictureBox05.Image
                Else
                    PictureBoxVoto01.Image = PictureBox06.Image
                    PictureBoxVoto02.Image = PictureBox06.Image
                    PictureBoxVoto03.Image = PictureBox05.Image
                End If

                PictureBoxVoto04.Image = PictureBox00.Image
                PictureBoxVoto05.Image = PictureBox00.Image

            Case 6
                If Not SwMonocolore_internal Then
                    PictureBoxVoto01.Image = PictureBox02.Image
                    PictureBoxVoto02.Image = PictureBox04.Image
                    PictureBoxVoto03.Image = PictureBox06.Image
                Else
                    PictureBoxVoto01.Image = PictureBox06.Image
                    PictureBoxVoto02.Image = PictureBox06.Image
                    PictureBoxVoto03.Image = PictureBox06.Image
                End If

                PictureBoxVoto04.Image = PictureBox00.Image
                PictureBoxVoto05.Image = PictureBox00.Image

            Case 7
                If Not SwMonocolore_internal Then
                    PictureBoxVoto01.Image = PictureBox02.Image
                    PictureBoxVoto02.Image = PictureBox04.Image
                    PictureBoxVoto03.Image = PictureBox06.Image
                    PictureBoxVoto04.Image = PictureBox07.Image
                Else
                    PictureBoxVoto01.Image = PictureBox08.Image
                    PictureBoxVoto02.Image = PictureBox08.Image
                    PictureBoxVoto03.Image = PictureBox08.Image
                    PictureBoxVoto04.Image = PictureBox07.Image
                End If

                PictureBoxVoto05.Image = PictureBox00.Image

            Case 8
                If Not SwMonocolore_internal Then
                    PictureBoxVoto01.Image = PictureBox02.Image
                    PictureBoxVoto02.Image = PictureBox04.Image
                    PictureBoxVoto03.Image = PictureBox06.Image
                    PictureBoxVoto04.Image = PictureBox08.Image
                Else
                    PictureBoxVoto01.Image = PictureBox08.Image
                    PictureBoxVoto02.Image = PictureBox08.Image
                    PictureBoxVoto03.Image = PictureBox08.Image
                    PictureBoxVoto04.Image = PictureBox08.Image
                End If

                PictureBoxVoto05.Image = PictureBox00.Image

            Case 9
                If Not SwMonocolore_internal Then
                    PictureBoxVoto01.Image = PictureBox02.Image
                    PictureBoxVoto02.Image = PictureBox04.Image
                    PictureBoxVoto03.Image = PictureBox06.Image
                    PictureBoxVoto04.Image = PictureBox08.Image
                    PictureBoxVoto05.Image = PictureBox09.Image
                Else
                    PictureBoxVoto01.Image = PictureBox10.Image
                    PictureBoxVoto02.Image = PictureBox10.Image
                    PictureBoxVoto03.Image = PictureBox10.Image
                    PictureBoxVoto04.Image = PictureBox10.Image
                    PictureBoxVoto05.Image = PictureBox09.Image
                End If

            Case 10
                If Not SwMonocolore_internal Then
                    PictureBoxVoto01.Image = PictureBox02.Image
                    PictureBoxVoto02.Image = PictureBox04.Image
                    PictureBoxVoto03.Image = PictureBox06.Image
                    PictureBoxVoto04.Image = PictureBox08.Image
                    PictureBoxVoto05.Image = PictureBox10.Image
                Else
                    PictureBoxVoto01.Image = PictureBox10.Image
                    PictureBoxVoto02.Image = PictureBox10.Image
                    PictureBoxVoto03.Image = PictureBox10.Image
                    PictureBoxVoto04.Image = PictureBox10.Image
                    PictureBoxVoto05.Image = PictureBox10.Image
                End If

            ' For 11 to 255 the value is still stored and returned by VotoCorrente, but the images
            ' are left as they were.
            Case Else
                'no che non vuoi

        End Select

    End Sub

    ''' <summary>
    ''' Returns the stored score, which may be a value still being hovered rather than one committed
    ''' by a click.
    ''' </summary>
    Public ReadOnly Property VotoCorrente() As Byte
        Get
            VotoCorrente = VotoCorrente_internal
        End Get
    End Property

#End Region

End Class
