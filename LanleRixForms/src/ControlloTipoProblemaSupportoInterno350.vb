' A designer-generated partial control extending _ControlloTipoProblemaGenerico350: the
' constructor builds it through InitializeComponent, it keeps Boolean flags with fixed starting
' values, and disposal releases its component container before the base class.
Imports LanleRix.ModuliComuni
Imports DormeNix.Metadata


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

    Private components As System.ComponentModel.IContainer

#Region "Proprietà relative intrinseche"

    Private SwControlloInCaricamento_internal As Boolean = False
    Private SwIlTicketRichiedeApprovazioneEsplicitaEreditato_internal As Boolean = True
    Private SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneEreditato_internal As Boolean = True
    Private SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraEreditato_internal As Boolean = True
    Private SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneEreditato_internal As Boolean = True

#End Region

#Region "Metodi rentador"

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Gestione della finestra"

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is Nothing when no container-held components were added. It is released only
        ' on an explicit Dispose (disposing True), not during finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in every case so the inherited control frees its own resources.
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
