' Declares the state of a hardware list form that inherits from
' FormElencoHardwareEreditatoGenerico. It holds a context menu built from WithEvents fields,
' including a remote control submenu. It also holds private references to helper objects, one
' Asset, a hardware table, a Long record counter and a progress bar. No procedures are declared,
' so all of these fields are read and assigned in other parts of the class.
Imports System.ComponentModel
Imports LanleRix.Struttura
Imports LanleRix.Forms
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ConfigurazioneConnettore
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti

Partial Public Class FormElencoHardwareEreditato302
    Inherits FormElencoHardwareEreditatoGenerico

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, Handles clauses can bind to these fields. Assigning a new instance to a
    ''' field moves its handlers to that instance, and setting the field to Nothing detaches them.
    ''' </summary>
    Friend WithEvents ContextMenuStripHardware As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' The fields named Filler are ToolStripSeparator instances, so they split the menu items into
    ''' groups rather than offering a command of their own.
    ''' </summary>
    Friend WithEvents MenuStripHardwareProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareTrova As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareAggiorna As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareFiller2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareTrasferisci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareScarica As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareFiller3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareApriChiamata As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareFiller4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareEsporta As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The Telnet, HTTP, HTTPS and PING fields and the nine numbered Connessione fields below are
    ''' ToolStripMenuItem instances, with one separator between the two sets.
    ''' </summary>
    Friend WithEvents MenuStripHardwareControlloRemoto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoTelnet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoHTTP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoHTTPS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoPING As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoFiller1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione01 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione02 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione03 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione04 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione05 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione06 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione07 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione08 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione09 As System.Windows.Forms.ToolStripMenuItem

    Private LogiXSP_internal As SP
    Private Icone_internal As Icone
    ''' <summary>
    ''' The type is qualified as ModuliComuni.ModuliComuni because the imported namespace
    ''' LanleRix.ModuliComuni and the class inside it share the same name.
    ''' </summary>
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni

    Private PuntatoreAsset_internal As Asset

    ''' <summary>
    ''' The record count is a Long, but ProgressBar.Maximum is an Integer, so a count above
    ''' 2,147,483,647 cannot be handed to the bar unchanged, and CInt on such a value throws
    ''' OverflowException.
    ''' </summary>
    Private NumeroRecord As Long
    ''' <summary>
    ''' The Value of a ProgressBar must lie between Minimum and Maximum, or setting it throws
    ''' ArgumentOutOfRangeException. With 3,000,000,000 records, halving both the count and the
    ''' progress gives 1,500,000,000, which fits in an Integer.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar

    ''' <summary>
    ''' Because the field is private, the base form and any derived forms can reach this table only
    ''' through members of this class.
    ''' </summary>
    Private TabellaHardwareInterno As TabellaHardware

End Class
