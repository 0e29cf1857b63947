' Loads a print-form page into the design surface. The public entry point connects once per
' control instance and loads the form's data. If the page size is valid, it enables menu commands
' by database version, loads the page's elements, shows element menus for the form type and builds
' the drag controls. All steps share state through the class's _internal fields, so this order
' matters.
Imports LanleRix.ModuliStampa.FunzioniDiStampa
Imports LanleRix.ImageControls
Imports System.Drawing.Printing

Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits UserControl

    '  Variabili private per il funzionamento del modulo di stampa
    Private WithEvents OggettoPrintDocument_internal As PrintDocument

    ''' <summary>
    ''' Reset to False at the start of every page load, so it reflects only changes made since the
    ''' last load.
    ''' </summary>
    Public ReadOnly Property PaginaModificata() As Boolean
        Get
            Return SwPaginaModificata_internal
        End Get
    End Property

    ''' <summary>
    ''' Runs its body only on the first call; later calls with a different server, database or
    ''' timeout are ignored, and the database version is read just once.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            ' The stored-procedure object gets only the timeout; server and database are passed to
            ' each call instead.
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer, NomeDatabase)
        End If
    End Sub

    ''' <summary>
    ''' Saves the identifiers and the caller's progress bar into fields before loading anything,
    ''' because the loading steps below read those fields.
    ''' </summary>
    Public Sub PaginaCaricaDatiDesignMode(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDModuloStampa As Guid, ByVal DescrizioneModuloStampa As String, ByVal SIDPagina As Guid, ByRef ProgressBarCaricamentoDati As ProgressBar)
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDModuloStampa_internal = SIDModuloStampa
        DescrizioneModuloStampa_internal = DescrizioneModuloStampa
        SIDPagina_internal = SIDPagina
        ProgressBarCaricamentoESalvataggioDati_internal = ProgressBarCaricamentoDati
        SwPaginaModificata_internal = False

        ' Replaces any previous icon set on every load.
        Icone_global = New IconeHardware.Icone
        ' Disables every menu command first, so only the version-specific group chosen below ends
        ' up enabled.
        DisattivaTuttiIControlliMenu()
        ' If loading the form data fails, the method stops here without a message and all menus
        ' stay disabled.
        If ModuloStampaCaricaDatiDesignMode() = True Then
            ' A value of -1 marks an unset dimension; if either is -1, the page is not sized and
            ' the warning is shown instead.
            If PaginaWidth_internal <> -1 And PaginaHeight_internal <> -1 Then
                PaginaImpostaDimensioni()
                ' Compares version objects. For example, 2.5 gives the 250 set, 3.0.1 gives 301,
                ' 3.0.2 and 3.0.3 both give 302, and 3.0.4 or 3.5 fall through to 350.
                Select Case VersioneDataBase_internal
                    Case Is < New Version(3, 0, 0)
                        AttivaControlliMenu250()
                    Case New Version(3, 0, 0)
                        AttivaControlliMenu300()
                    Case New Version(3, 0, 1)
                        AttivaControlliMenu301()
                    Case New Version(3, 0, 2) To New Version(3, 0, 3)
                        AttivaControlliMenu302()
                    Case Else
                        AttivaControlliMenu350()
                End Select

                PaginaCaricaElementiDesignMode()

                ' Hardware-object types also show the workstation menu, and ticket types add the
                ' call menu. A type not listed here leaves visibility as it was.
                Select Case TipoModulo_internal
                    Case TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                        MenuElementoServizioEnterprise.Visible = True
                        MenuElementoPostazione.Visible = False
                        MenuElementoOggettoHardware.Visible = False
                        MenuElementoChiamata.Visible = False
                    Case TipoModulo.MODULO_STAMPA_POSTAZIONE
                        MenuElementoServizioEnterprise.Visible = False
                        MenuElementoPostazione.Visible = True
                        MenuElementoOggettoHardware.Visible = False
                        MenuElementoChiamata.Visible = False
                    Case TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                        MenuElementoServizioEnterprise.Visible = False
                        MenuElementoPostazione.Visible = True
                        MenuElementoOggettoHardware.Visible = True
                        MenuElementoChiamata.Visible = False

                    Case TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                        MenuElementoServizioEnterprise.Visible = False
                        MenuElementoPostazione.Visible = False
                        MenuElementoOggettoHardware.Visible = False
                        MenuElementoChiamata.Visible = True
                    Case TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE
                        MenuElementoServizioEnterprise.Visible = True
                        MenuElementoPostazione.Visible = False
                        MenuElementoOggettoHardware.Visible = False
                        MenuElementoChiamata.Visible = True
                    Case TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE
                        MenuElementoServizioEnterprise.Visible = False
                        MenuElementoPostazione.Visible = True
                        MenuElementoOggettoHardware.Visible = False
                        MenuElementoChiamata.Visible = True
                    Case TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                        MenuElementoServizioEnterprise.Visible = False
                        MenuElementoPostazione.Visible = True
                        MenuElementoOggettoHardware.Visible = True
                        MenuElementoChiamata.Visible = True
                End Select

                ' Runs only after the page is sized and its elements are loaded.
                CreaControlliDiTrascinamento()
            Else
                MsgBox(My.Resources.Le_dimensioni_della_pagina_non_sono_corrette, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on the control's Load event, separately from data loading.
    ''' </summary>
    Private Sub AnteprimaDiStampa_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub
End Class
