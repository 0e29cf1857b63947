Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix: the hardware lists 3.0.2, 3.5.0 and 3.5.1 with no row selected, and the
''' refresh of a row whose flag note has not changed.
''' </summary>
Public Class ElencoHardwareBTest

    Private Shared Function Griglia(Elenco As Form) As DataGridView
        Dim G = DirectCast(Elenco.Controls.Find("GrigliaDatiVB", True)(0), DataGridView)
        If G.Columns.Count = 0 Then G.Columns.Add("C", "C")
        G.Rows.Add()
        G.ClearSelection()
        Return G
    End Function

    ' A left press on a row while no row is selected (Ctrl has toggled it off) leaves the commands
    ' that act on the selected items off.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato302))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato350))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato351))>
    Public Sub PressioneSenzaRigheSelezionateNonAbilitaLeAzioni(Tipo As Type)
        Using Elenco = DirectCast(Activator.CreateInstance(Tipo), Form)
            Dim G = Griglia(Elenco)
            CallByName(Elenco, "EseguiGrigliaDatiVBCellMouseDown", CallType.Method, G, New DataGridViewCellMouseEventArgs(0, 0, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)))
            For Each Voce In {"MenuStripHardwareTrasferisci", "MenuStripHardwareScarica", "MenuStripHardwareApriChiamata"}
                Xunit.Assert.False(DirectCast(Tipo.GetProperty(Voce, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Elenco), ToolStripMenuItem).Enabled, Voce)
            Next
        End Using
    End Sub

    ' Properties while no row is selected does nothing, and does not fail.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato302))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato351))>
    Public Sub ProprietaSenzaRigheSelezionateNonFallisce(Tipo As Type)
        Using Elenco = DirectCast(Activator.CreateInstance(Tipo), Form)
            Dim G = Griglia(Elenco)
            Tipo.GetMethod("MenuStripHardwareProprietà_Click", BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Elenco, {G, EventArgs.Empty})
        End Using
    End Sub

    ' Refreshing a row with an item whose flag 1 note has not changed keeps the note.
    <Xunit.Theory>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato350))>
    <Xunit.InlineData(GetType(LanleRix.FormElencoHardwareEreditato351))>
    Public Sub AggiornaRigaConNotaInvariataLaMostra(Tipo As Type)
        Using Elenco = DirectCast(Activator.CreateInstance(Tipo), Form)
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GarbeVo").Close() ' made at start
            Dim Tabella As New LanleRix.TabellaHardware, Nota = LanleRix.IndiceColonnaTabellaHardware.NOTE_FLAG1_HARDWARE
            For Indice = Tabella.PRIMA_COLONNA To Tabella.ULTIMA_COLONNA
                Tabella(Indice).SwMostraColonna = (Indice = Nota)
            Next
            Tipo.GetField("TabellaHardware_internal", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Elenco, Tabella)
            Dim G = DirectCast(Elenco.Controls.Find("GrigliaDatiVB", True)(0), DataGridView)
            G.Columns.Add(Tabella(Nota).NomeColonna.ToUpper, "Note")
            Dim Oggetto As Object = If(Tipo Is GetType(LanleRix.FormElencoHardwareEreditato350), New LanleRix.oOggettoHardware350 With {.NoteFlag1Hardware = "Nota"}, CObj(New LanleRix.OggettoHardware351 With {.NoteFlag1Hardware = "Nota"}))
            Dim Aggiungi = Tipo.GetMethod("AggiungiOModificaRigaTabellaHardware", {GetType(Integer), Oggetto.GetType().MakeByRefType()})
            Aggiungi.Invoke(Elenco, {-1, Oggetto})
            Aggiungi.Invoke(Elenco, {0, Oggetto})
            Xunit.Assert.Equal("Nota", G.Rows(0).Cells(0).Value)
        End Using
    End Sub

End Class
