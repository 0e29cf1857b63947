' Declares one part of a user control that holds two picture boxes for generic icon types, a
' picture box and a label for a default object, a private list of operation objects, and ten
' public events. Eight of the events form pairs asking listeners to disable or enable the forward,
' back, execute and cancel buttons, and the other two report changed and saved values.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliComuni.Metadata
Imports LanleRix.ImageControls
Imports DormeNix.RemoteMethods
Imports LanleRix.IconeHardware
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti
Imports LanleRix.ModuliStampa
Imports LanleRix.Registry
Imports DormeNix.Metadata
Imports LanleRix.StoredProcedures

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class WizardOperazionePianoOperativo
    Inherits System.Windows.Forms.UserControl

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that Handles clauses elsewhere in the class can bind to this
    ''' control's events, and the same holds for the three controls that follow.
    ''' </summary>
    Friend WithEvents PictureBoxIconaOggettoPredefinito As PictureBox
    Friend WithEvents LabelDescrizioneTipoOggettoPredefinito As Label
    Friend WithEvents PictureBoxTipoIconaPostazioneGenerica As PictureBox
    Friend WithEvents PictureBoxTipoIconaOggettoHardwareGenerico As PictureBox

#Region " Dichiarazione Variabili Membro (Private) "

    '********************************
    'PARAMETRI PASSATI DALL'ESTERNO
    '********************************

    '********************************
    'ALTRE VARIABILI MEMBRO
    '********************************

    Private ListaCodiciOperazioniGoToPotenziali_internal As List(Of OggettoOperazione)       'Lista di codici delle potenziali operazioni GoTo

    '**********************************************
    'VARIABILI MEMBRO PER LA GESTIONE DEI PANELS
    '**********************************************

#End Region

#Region " Dichiarazione Eventi Esterni "

    Public Event ValoriModificati As ValoriModificatiEventHandler
    Public Event ValoriSalvati As ValoriSalvatiEventHandler
    ''' <summary>
    ''' Each button event comes as a Disattiva and Attiva pair, so a listener knows a button's
    ''' enabled state from whichever of the two was raised last.
    ''' </summary>
    Public Event DisattivaBottoneAvanti As DisattivaBottoneAvantiEventHandler
    Public Event AttivaBottoneAvanti As AttivaBottoneAvantiEventHandler
    Public Event DisattivaBottoneIndietro As DisattivaBottoneIndietroEventHandler
    Public Event AttivaBottoneIndietro As AttivaBottoneIndietroEventHandler
    Public Event DisattivaBottoneEsegui As DisattivaBottoneEseguiEventHandler
    Public Event AttivaBottoneEsegui As AttivaBottoneEseguiEventHandler
    Public Event DisattivaBottoneAnnulla As DisattivaBottoneAnnullaEventHandler
    Public Event AttivaBottoneAnnulla As AttivaBottoneAnnullaEventHandler

#End Region

End Class
