Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The mends of 012 Asset (the list of workstations of a given type on an old database,
''' Asset.MenuEnumera; the import of a print form from a template, Asset.ImportaTemplateModuloStampa) that a run without SQL Server
''' can show.
''' </summary>
Public Class AssetModelliTest

    ' On a database older than 3.0.1 the items that list the workstations, or the objects in the
    ' workstations, of a given type ask for the type as the 3.0.1 routine does, not as 3.5.1 does.
    <Xunit.Theory>
    <Xunit.InlineData("CTMenuStripAssetEnumeraPostazioniTipoSpecifico")>
    <Xunit.InlineData("CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico")>
    Public Sub TipoSpecificoSuUnDatabaseVecchioUsaLaRoutine301(Voce As String)
        MenuAlberoStrutturaTest.ConAlbero(Sub(Struttura)
                                        Dim Viste = MenuAlberoStrutturaTest.Clic(MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, "Organizzazione250", "2.5.0"), Voce, DialogResult.Yes)
                                        Xunit.Assert.Contains("FormScegliTipoPostazione301", Viste)
                                    End Sub)
    End Sub

    ' A template file that is not well-formed XML ends the import with a message naming the fault
    ' instead of an unhandled exception.
    <Xunit.Fact>
    Public Sub ModelloNonXmlMostraUnMessaggio()
        Xunit.Assert.Contains(Importa("<Modulo VersioneMinima=""2.5.0""><Pagina></Modulo>"), Function(T) T.Contains("'Pagina'"))
    End Sub

    ' When the form cannot be created (here the server is not there), the import says so and does
    ' not say that the form was imported correctly.
    <Xunit.Fact>
    Public Sub ModuloNonCreatoNonEImportatoCorrettamente()
        Dim Testi = Importa("<Modulo VersioneMinima=""2.5.0"" DescrizioneModulo=""Ticket"" TipoModulo=""4"" PaginaWidth=""800"" PaginaHeight=""600""></Modulo>")
        Xunit.Assert.Contains(Testi, Function(T) T.Contains("creazione del modulo"))
        Xunit.Assert.DoesNotContain(Testi, Function(T) T.Contains("importato correttamente"))
    End Sub

    ' Clicks Nuovo on the folder of the global print forms, answers Yes to load it from a template,
    ' picks a template holding Contenuto and closes every later message; returns the messages' texts.
    Private Shared Function Importa(Contenuto As String) As List(Of String)
        Dim Modello As String = Path.Combine(Path.GetTempPath(), "AssetModelliModello.lxt")
        File.WriteAllText(Modello, Contenuto)
        Dim Testi As New List(Of String)
        Try
            MenuAlberoStrutturaTest.ConAlbero(Sub(Struttura)
                                            Dim N As TreeNode = MenuAlberoStrutturaTest.Nodo(Struttura.Albero.Nodes, "CartellaModuliStampaGlobali", "3.5.1")
                                            N.EnsureVisible()
                                            GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Struttura.Albero, {New MouseEventArgs(MouseButtons.Right, 1, N.Bounds.X + 2, N.Bounds.Y + 2, 0)})
                                            Dim Gestite As New List(Of Form)
                                            Using Orologio As New Timer With {.Interval = 100}
                                                AddHandler Orologio.Tick, Sub()
                                                                              For Each F As Form In Application.OpenForms.Cast(Of Form)().Where(Function(A) A.Modal AndAlso Not Gestite.Contains(A)).ToList()
                                                                                  Gestite.Add(F)
                                                                                  Dim Campo = F.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                                                                  If Campo IsNot Nothing Then
                                                                                      Testi.Add(CStr(Campo.GetValue(F)))
                                                                                      F.BeginInvoke(New MethodInvoker(Sub() F.DialogResult = DialogResult.Yes))
                                                                                  ElseIf F.GetType().Name = "DialogForm" Then
                                                                                      ' The file dialog: the template's name is typed and Open pressed.
                                                                                      Dim Dialogo = F.GetType().GetField("owner", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(F)
                                                                                      Dim Campi = Function(Nome As String) GetType(FileDialog).GetField(Nome, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Dialogo)
                                                                                      DirectCast(Campi("fileNameComboBox"), ComboBox).Text = Modello
                                                                                      F.BeginInvoke(New MethodInvoker(AddressOf DirectCast(Campi("openSaveButton"), Button).PerformClick))
                                                                                  Else
                                                                                      F.BeginInvoke(New MethodInvoker(Sub() F.DialogResult = DialogResult.Cancel))
                                                                                  End If
                                                                              Next
                                                                          End Sub
                                                Orologio.Start()
                                                MenuAlberoStrutturaTest.Trova(Struttura.Albero.ContextMenuStrip.Items, "CTMenuStripAssetNuovo").PerformClick()
                                            End Using
                                        End Sub)
        Finally
            File.Delete(Modello)
        End Try
        Return Testi
    End Function

End Class
