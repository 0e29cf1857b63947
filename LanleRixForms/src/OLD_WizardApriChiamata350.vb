' Declares the private state of a designer-generated partial user control: helpers for reaching
' the database, the organization, call type and object selection, a progress bar, and the list of
' opened calls. It also declares paired events that disable or enable the back, execute and cancel
' buttons. Every member is private, so only code inside this class can read them.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ImageControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class OLD_WizardApriChiamata350
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Gestione del caricamento del form"

#End Region

#Region "Gestione dei parametri di connessione al database"

    Private VersioneDatabase_internal As Version

    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    Private ChiaviRegistro_internal As ChiaviRegistro

    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni

#End Region

#Region "Dichiarazione delle variabili necessarie al caricamento del Form"

    Private SIDOrganizzazione_internal As Guid

    Private SIDTipoChiamata_internal As Guid

    Private TipoOggetti_internal As TipoOggettoChiamata

    ''' <summary>
    ''' Stays Nothing until something assigns it, so code that reads it must create the list first.
    ''' </summary>
    Private ListaSIDOggetti_internal As List(Of Guid)

    ''' <summary>
    ''' Defaults to zero until the class assigns a count.
    ''' </summary>
    Private NumeroOggettiCompatibiliConTipoProblema_internal As Integer

#End Region

#Region "Controllo sul caricamento dei controlli dei Panel"

#End Region

#Region "Controllo sulla visualizzazione dei Panel"

#End Region

#Region "Dichiarazione del ProgressBar utilizzato per gestire l'apertura delle chiamate"

    Private ProgressBarAperturaChiamate_internal As ProgressBar

#End Region

    ''' <summary>
    ''' A private event can only be handled and raised from inside this class.
    ''' </summary>
    Private Event DisattivaBottoneIndietro As DisattivaBottoneIndietroEventHandler

    Private Event AttivaBottoneIndietro As AttivaBottoneIndietroEventHandler

    Private Event DisattivaBottoneEsegui As DisattivaBottoneEseguiEventHandler

    Private Event AttivaBottoneEsegui As AttivaBottoneEseguiEventHandler

    Private Event DisattivaBottoneAnnulla As DisattivaBottoneAnnullaEventHandler

    Private Event AttivaBottoneAnnulla As AttivaBottoneAnnullaEventHandler

    ''' <summary>
    ''' Like the object list, this stays Nothing until something assigns it.
    ''' </summary>
    Private ListaChiamateAperte_internal As List(Of OggettoChiamata350)

End Class
