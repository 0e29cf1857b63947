' Lets the user pick a language from a combo box and returns the matching CultureInfo from
' ShowDialogConDati. Changing the selection immediately switches the current thread's culture, so
' the captions and the language names themselves are redrawn in the new language. The
' SwComboBoxLinguaInSelezione flag stops the SelectedIndexChanged handler from running while the
' list is filled, both at load and during its own repopulation.
Imports System.Threading
Imports System.Globalization

Public Class FormSceltaLinguaDefault

    Private CulturaSelezionata As CultureInfo
    ''' <summary>
    ''' While True, selection changes are ignored by the handler.
    ''' </summary>
    Private SwComboBoxLinguaInSelezione As Boolean = False
    Private ComboBoxLinguaIndiceSelezionato As Integer = 0

    Private Sub FormSceltaLingua_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer = 0

        GlobalizzaControlli()

        ComboBoxLingua.TabIndex = i
        i += 1
        ButtonOK.TabIndex = i

        Me.Text = My.Resources.Selezione_lingua

        ' The flag is raised so that setting SelectedIndex below does not trigger a culture
        ' switch.
        SwComboBoxLinguaInSelezione = True
        ComboBoxLingua.Items.Add(My.Resources.Italiano)
        ComboBoxLingua.Items.Add(My.Resources.Inglese)
        ComboBoxLingua.Items.Add(My.Resources.Francese)
        ComboBoxLingua.Items.Add(My.Resources.Tedesco)
        ComboBoxLingua.Items.Add(My.Resources.Spagnolo)
        ComboBoxLingua.Items.Add(My.Resources.Portoghese)

        ComboBoxLingua.SelectedIndex = 0

        SwComboBoxLinguaInSelezione = False

    End Sub

    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Selezione_lingua
        ButtonOK.Text = My.Resources.OK

    End Sub

    ''' <summary>
    ''' Returns Nothing if the dialog closes without OK and without any selection change, because
    ''' CulturaSelezionata is then never set.
    ''' </summary>
    Public Function ShowDialogConDati() As CultureInfo

        ShowDialog()

        ShowDialogConDati = Me.CulturaSelezionata

    End Function
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        CalcolaCulturaSelezionata()

        Me.Close()

    End Sub

    Public Sub CalcolaCulturaSelezionata()

        ' Matches the item text against the resource strings in the current UI culture. Only
        ' Italian and English map to their own cultures; every other choice, for example index 2,
        ' falls to it-IT.
        Select Case ComboBoxLingua.SelectedItem.ToString
            Case My.Resources.Italiano
                CulturaSelezionata = New CultureInfo("it-IT")
            Case My.Resources.Inglese
                CulturaSelezionata = New CultureInfo("en-US")
            Case Else
                CulturaSelezionata = New CultureInfo("it-IT")
        End Select



    End Sub


    Private Sub ComboBoxLingua_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxLingua.SelectedIndexChanged

        If Not SwComboBoxLinguaInSelezione Then

            SwComboBoxLinguaInSelezione = True

            CalcolaCulturaSelezionata()
            If CulturaSelezionata IsNot Nothing Then
                ' Setting CurrentUICulture makes the My.Resources lookups below return text in the
                ' new language.
                Thread.CurrentThread.CurrentUICulture = CulturaSelezionata
                Thread.CurrentThread.CurrentCulture = CulturaSelezionata
            Else
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("it-IT")
                Thread.CurrentThread.CurrentCulture = New CultureInfo("it-IT")
            End If

            Me.Text = My.Resources.Selezione_lingua

            ' The index is saved before Clear, so the same position is reselected in the relisted
            ' items, now named in the new language.
            ComboBoxLinguaIndiceSelezionato = ComboBoxLingua.SelectedIndex
            ComboBoxLingua.Items.Clear()
            ComboBoxLingua.Items.Add(My.Resources.Italiano)
            ComboBoxLingua.Items.Add(My.Resources.Inglese)
            ComboBoxLingua.Items.Add(My.Resources.Francese)
            ComboBoxLingua.Items.Add(My.Resources.Tedesco)
            ComboBoxLingua.Items.Add(My.Resources.Spagnolo)
            ComboBoxLingua.Items.Add(My.Resources.Portoghese)
            ComboBoxLingua.SelectedIndex = ComboBoxLinguaIndiceSelezionato


            SwComboBoxLinguaInSelezione = False

        End If

    End Sub
End Class
