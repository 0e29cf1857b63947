Imports System.Windows.Forms

''' <summary>
''' The mends of 012's dialogs that a run without SQL Server can show: a size above 100
''' that stopped the dialog opening, OK left on over empty lists, a failed role reported as made,
''' a cancelled prompt or search reported as confirmed, and no printer crashing the new template.
''' </summary>
Public Class DialoghiStrutturaTest

    ' A stored maximum of 1024 MB (shown as 1 GB) opens the dialog, and cancelling keeps it.
    <Xunit.Fact>
    Public Sub DimensioneMassimaAllegatoDi1GBApreIlDialogo()
        Dim Dimensione As Int16 = 1024, Viste As List(Of String)
        Using Dialogo As New LanleRix.Struttura.FormImpostaDimensioneMassimaAllegato
            Viste = Modali(Sub() Dialogo.ShowDialogConDati("np:nessuno", "LanleRix", 1, Dimensione))
        End Using
        Xunit.Assert.Contains("FormImpostaDimensioneMassimaAllegato", Viste)
        Xunit.Assert.Equal(1024S, Dimensione)
    End Sub

    ' When the lists cannot be loaded, OK stays off: there is no model to link.
    <Xunit.Fact>
    Public Sub AccessoriSenzaConnessioneLascianoOKSpento()
        Dim Modello As Guid = Guid.NewGuid
        Using Dialogo As New LanleRix.Struttura.FormAssociaAccessori
            Modali(Sub() Dialogo.ShowDialogConDati(LanleRix.Struttura.TipoAssociazione.ASSOCIA_ACCESSORIO_A_MASTER, "np:nessuno", "LanleRix", 1, New Version(3, 5, 1), Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, Modello))
            Xunit.Assert.False(Trova(Of Button)(Dialogo, "ButtonOK").Enabled)
        End Using
    End Sub

    ' A role that could not be created, the server being unreachable, is not reported as created.
    <Xunit.Fact>
    Public Sub RuoloSenzaConnessioneNonRisultaCreato()
        Dim Creato As Boolean = True
        Using Dialogo As New LanleRix.Struttura.FormNuovoRuoloDataBase
            AddHandler Dialogo.Shown, Sub() Premi(Dialogo, "ButtonOK")
            Modali(Sub() Creato = Dialogo.ShowDialogConDati("np:nessuno", "LanleRix", 1))
        End Using
        Xunit.Assert.False(Creato)
    End Sub

    ' The same date prompt confirmed once and then closed by the window reports the second as
    ' not confirmed.
    <Xunit.Fact>
    Public Sub DataConfermataPoiChiusaDallaFinestraNonRisultaConfermata()
        Dim Data As Date = Date.Today, Prima As Boolean, Seconda As Boolean = True, Premuto As Boolean
        Using Dialogo As New LanleRix.Struttura.FormInserimentoData
            AddHandler Dialogo.Shown, Sub()
                                          If Not Premuto Then Premuto = True : Premi(Dialogo, "ButtonOK")
                                      End Sub
            Modali(Sub() Prima = Dialogo.ShowDialogConDati("Data iniziale", DateTimePickerFormat.Custom, "dd/MM/yyyy", "", Data))
            Modali(Sub() Seconda = Dialogo.ShowDialogConDati("Data finale", DateTimePickerFormat.Custom, "dd/MM/yyyy", "", Data))
        End Using
        Xunit.Assert.True(Prima)
        Xunit.Assert.False(Seconda)
    End Sub

    ' A mistyped UUID refused at OK, then Annulla: no search is asked for.
    <Xunit.Fact>
    Public Sub RicercaAnnullataDopoUUIDErratoNonSiEsegue()
        Dim Cerca As Boolean = True, Conteggio As String = "", Query As String = ""
        Using Dialogo As New LanleRix.Struttura.FormCercaOggettiInListaApprovazione
            AddHandler Dialogo.Shown, Sub()
                                          Trova(Of TextBox)(Dialogo, "TextBoxUUID").Text = "1234"
                                          Premi(Dialogo, "ButtonOK")
                                      End Sub
            Modali(Sub() Cerca = Dialogo.ShowDialogConDati(Guid.NewGuid, Conteggio, Query))
        End Using
        Xunit.Assert.False(Cerca)
        Xunit.Assert.Equal("", Query)
    End Sub

    ' With no printer in the list, as where none is installed, the paper formats load without
    ' failing (Load calls this last; Mono only prints what it throws there).
    <Xunit.Fact>
    Public Sub FormatiModuloSenzaStampantiNonFalliscono()
        Using Dialogo As New LanleRix.Struttura.FormNuovoModuloStampa
            Dialogo.CaricaListaFormatiDisponibiliPerStampanteSelezionata()
        End Using
    End Sub

End Class
