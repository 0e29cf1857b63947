' Declares the parameterless delegate types this wizard page uses to signal value changes, saves
' and navigation button states, and exposes its support-group choices as read-only properties.
' Each property returns its matching _internal field unchanged, so code outside the class can read
' the current choice but cannot set it.
Imports LogicaEntita
Imports LogicaVisual
Imports LogicaWizard
Imports LanleRix.ModuliComuni
Imports Microsoft.Msagl.Drawing
Imports Msagl = Microsoft.Msagl

Partial Public Class WizardOperazionePianoOperativo
    Inherits UserControl

#Region " Interfaccia "

    ''' <summary>
    ''' These delegates take no arguments, so a handler is not told which control raised the signal
    ''' or why.
    ''' </summary>
    Public Delegate Sub ValoriModificatiEventHandler()
    Public Delegate Sub ValoriSalvatiEventHandler()

    ''' <summary>
    ''' Each navigation button has its own pair of enable and disable signals.
    ''' </summary>
    Public Delegate Sub AttivaBottoneAnnullaEventHandler()
    Public Delegate Sub DisattivaBottoneAnnullaEventHandler()
    Public Delegate Sub AttivaBottoneAvantiEventHandler()
    Public Delegate Sub DisattivaBottoneAvantiEventHandler()
    Public Delegate Sub AttivaBottoneIndietroEventHandler()
    Public Delegate Sub DisattivaBottoneIndietroEventHandler()
    Public Delegate Sub AttivaBottoneEseguiEventHandler()
    Public Delegate Sub DisattivaBottoneEseguiEventHandler()

#End Region

    ''' <summary>
    ''' The two choice flags are read from separate fields, and nothing in these getters ties them
    ''' together, so a caller should read both.
    ''' </summary>
    Public ReadOnly Property SwSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto() As Boolean
        Get
            Return SwSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto_internal
        End Get
    End Property

    Public ReadOnly Property SwSceltaGruppoSupportoSpecificaUnGruppoSupporto() As Boolean
        Get
            Return SwSceltaGruppoSupportoSpecificaUnGruppoSupporto_internal
        End Get
    End Property

    ''' <summary>
    ''' The two type identifiers and the group identifier below are returned as stored, with no
    ''' check that a selection was made.
    ''' </summary>
    Public ReadOnly Property SIDTipoGruppoSupporto1SelezionatoOperazioneGoTo() As Guid
        Get
            Return SIDTipoGruppoSupporto1SelezionatoOperazioneGoTo_internal
        End Get
    End Property

    Public ReadOnly Property SIDTipoGruppoSupporto2SelezionatoOperazioneGoTo() As Guid
        Get
            Return SIDTipoGruppoSupporto2SelezionatoOperazioneGoTo_internal
        End Get
    End Property

    Public ReadOnly Property SIDGruppoSupportoSelezionatoOperazioneGoTo() As Guid
        Get
            Return SIDGruppoSupportoSelezionatoOperazioneGoTo_internal
        End Get
    End Property

End Class
