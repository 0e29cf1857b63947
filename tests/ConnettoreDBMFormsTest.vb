Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures

''' <summary>
''' The database manager's create, upgrade and safety copy (006) and the plan editor's tree of
''' operations (007), on plain input and without SQL Server.
''' </summary>
Public Class ConnettoreDBMFormsTest

    Private Shared Function Griglia() As DataGridView
        Dim G As New DataGridView
        G.Columns.Add("Passo", "Passo") : G.Columns.Add("Esito", "Esito") : G.Columns.Add("Note", "Note")
        Return G
    End Function

    ' Tools > Create database when no database assembly was found (a blank path): no step runs, and both
    ' the 3.0 and the 3.5 creation say so instead of reporting the database created.
    <Xunit.Fact>
    Public Sub CreazioneSenzaAssemblyNonERiportataComeRiuscita()
        Dim Crea30 As New LanleRix.DBM.Crea30(False, False, "np:nessuno", "LanleRix", 1, " ", "", "", Griglia(), New ProgressBar, Nothing, New OggettiDatabase30)
        Dim Crea35 As New LanleRix.DBM.Crea35(False, False, "np:nessuno", "LanleRix", 1, " ", "", "", Griglia(), New ProgressBar, Nothing, New OggettiDatabase35)
        For Each Creazione As Func(Of Short) In {Function() Crea30.EseguiCreazione(False, New Version(3, 0, 3)), Function() Crea35.EseguiCreazione(False, New Version(3, 5, 1))}
            Dim Passi As Short = -1
            Xunit.Assert.Equal({"Errori riscontrati durante la creazione del database"}, Messaggi(Sub() Passi = Creazione()))
            Xunit.Assert.Equal(0S, Passi)
        Next
    End Sub

    ' Upgrade database's safety copy with no backup file: the backup reports its error (so the upgrade
    ' does not go on), and the restore shows its own phase and reports that nothing was restored.
    <Xunit.Fact>
    Public Sub BackupERipristinoSenzaFileRiportanoLErrore()
        Dim Fase As New Label
        Dim Copia As New LanleRix.DBM.BackupRestore("np:nessuno", "LanleRix", 1, "", Griglia(), New ProgressBar, New ProgressBar, Fase, Nothing)
        Dim Errore As Boolean = False
        Xunit.Assert.Equal({"Errori riscontrati durante il backup del database"}, Messaggi(Sub() Copia.EseguiBackup(False, Errore)))
        Xunit.Assert.True(Errore)
        Xunit.Assert.Equal("Errori riscontrati durante il ripristino del database", Messaggi(Sub() Copia.EseguiRestore(False)).First())
        Xunit.Assert.Equal("Ripristino del database", Fase.Text)
    End Sub

    ' Upgrade database: Next on the first page, then Back before any connection was made, returns to the
    ' first page.
    <Xunit.Fact>
    Public Sub AggiornamentoIndietroPrimaDellaConnessioneTornaAllInizio()
        Dim Aggiornamento As LanleRix.DBM.FormUpgrade = Nothing
        Modali(Sub() Aggiornamento = New LanleRix.DBM.FormUpgrade) ' the console's settings are not in the registry
        Using Aggiornamento
            For Each Bottone In {"ButtonAvanti_Click", "ButtonIndietro_Click"}
                GetType(LanleRix.DBM.FormUpgrade).GetMethod(Bottone, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Aggiornamento, {Nothing, EventArgs.Empty})
            Next
            Xunit.Assert.Equal(LanleRix.DBM.TipoPanel.SPLASH, GetType(LanleRix.DBM.FormUpgrade).GetField("PanelCorrente", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Aggiornamento))
        End Using
    End Sub

    ' Plan editor: an operation renamed, then renumbered because one before it was deleted, keeps its new
    ' name in the tree of the operations run after the start.
    <Xunit.Fact>
    Public Sub OperazioneRinominataTieneIlNomeDopoIlRenumber()
        Using Padre As New LanleRix.Forms.ListaOperazioniControlloContenuto_virtual, Uscite As New LanleRix.Forms.AlberoOperazioniGoTo
            Uscite.CaricaDati(Padre, "Sempre")
            Xunit.Assert.True(Uscite.AggiungiOperazioneGoTo(Guid.Empty, Guid.Empty, Guid.Empty, 3, "Taglio"))
            Uscite.EseguiRinominaOperazione(3, "Piega")
            Uscite.RimuoviCollegamentiOperazioneEliminataConRenumber(1)
            Xunit.Assert.Equal("2 - Piega", CType(Uscite.Controls.Find("Albero", True)(0), TreeView).Nodes(0).Nodes(0).Text)
        End Using
    End Sub

End Class
