' Shows a major.minor.build version in three numeric boxes and, in an edit session, keeps the
' edited value at or above a minimum. AssegnaValorePerVisualizzazione shows a value with the boxes
' disabled. AssegnaValorePerModifica sets the minimum one build above the given value and enables
' the boxes. Every box change calls RiCalcolaVersione, which clamps the boxes to the minimum and
' stores the result read by VersioneCorrente. SwCambiaValoreInCorso_internal is set whenever code
' itself writes the boxes, so those writes do not trigger a recalculation.
Option Explicit On
Public Class VersionEditor

  ''' <summary>
  ''' True only after AssegnaValorePerModifica. AttivaModifica re-enables the boxes only while it is
  ''' set, and DisattivaModifica leaves it unchanged.
  ''' </summary>
  Private SwSessioneModifica_internal As Boolean = False

  Private VersioneCorrente_internal As New System.Version(0, 0, 0)
  ''' <summary>
  ''' Lower bound used by RiCalcolaVersione. Any box combination below it is replaced by it.
  ''' </summary>
  Private VersioneMinima_internal As New System.Version(0, 0, 1)
  Private SwCambiaValoreInCorso_internal As Boolean = False

  Public Sub AssegnaValorePerVisualizzazione(ByVal valore As System.Version)
    SwSessioneModifica_internal = False
    VersioneCorrente_internal = valore
    ' In view mode the minimum equals the shown value.
    VersioneMinima_internal = valore
    SwCambiaValoreInCorso_internal = True
    NumericUpDownMajorVersion.Value = VersioneCorrente_internal.Major
    NumericUpDownMinorVersion.Value = VersioneCorrente_internal.Minor
    NumericUpDownBuildVersion.Value = VersioneCorrente_internal.Build
    NumericUpDownMajorVersion.Enabled = False
    NumericUpDownMinorVersion.Enabled = False
    NumericUpDownBuildVersion.Enabled = False
    SwCambiaValoreInCorso_internal = False
  End Sub
  Public Sub AssegnaValorePerModifica(ByVal valore As System.Version)
    SwSessioneModifica_internal = True
    VersioneCorrente_internal = valore
    ' Example: given 1.2.3, the minimum is 1.2.4, so the RiCalcolaVersione call below moves the
    ' build box to 4 and makes the current value 1.2.4.
    VersioneMinima_internal = New System.Version(valore.Major, valore.Minor, valore.Build + 1)
    SwCambiaValoreInCorso_internal = True
    NumericUpDownMajorVersion.Value = VersioneCorrente_internal.Major
    NumericUpDownMinorVersion.Value = VersioneCorrente_internal.Minor
    NumericUpDownBuildVersion.Value = VersioneCorrente_internal.Build
    NumericUpDownMajorVersion.Enabled = True
    NumericUpDownMinorVersion.Enabled = True
    NumericUpDownBuildVersion.Enabled = True
    SwCambiaValoreInCorso_internal = False
    RiCalcolaVersione()
  End Sub
  Public Sub DisattivaModifica()
    NumericUpDownMajorVersion.Enabled = False
    NumericUpDownMinorVersion.Enabled = False
    NumericUpDownBuildVersion.Enabled = False
  End Sub
  Public Sub AttivaModifica()
    If SwSessioneModifica_internal Then
      RiCalcolaVersione()
      NumericUpDownMajorVersion.Enabled = True
      NumericUpDownMinorVersion.Enabled = True
      NumericUpDownBuildVersion.Enabled = True
    Else
      ' Outside an edit session, only a warning from the resources is shown.
      MsgBox(My.Resources.Il_controllo_è_in_modalità_di_sola_lettura, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
    End If
  End Sub
  Private Sub VersionEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    GlobalizzaControlli()
    ' Lets each box hold any Int32, so Convert.ToInt32 in RiCalcolaVersione accepts any value the
    ' boxes allow.
    NumericUpDownMajorVersion.Maximum = Int32.MaxValue
    NumericUpDownMinorVersion.Maximum = Int32.MaxValue
    NumericUpDownBuildVersion.Maximum = Int32.MaxValue
    Dim tabella_tab_index_comandi As Int32

    ' Tab order is major, then minor, then build.
    tabella_tab_index_comandi = 0
    NumericUpDownMajorVersion.TabIndex = tabella_tab_index_comandi
    tabella_tab_index_comandi += 1
    NumericUpDownMinorVersion.TabIndex = tabella_tab_index_comandi
    tabella_tab_index_comandi += 1
    NumericUpDownBuildVersion.TabIndex = tabella_tab_index_comandi
    ' The boxes stay disabled until one of the Assegna methods or AttivaModifica enables them.
    NumericUpDownMajorVersion.Enabled = False
    NumericUpDownMinorVersion.Enabled = False
    NumericUpDownBuildVersion.Enabled = False
  End Sub
  Public Sub GlobalizzaControlli()
  End Sub
  Private Sub NumericUpDownMajorVersion_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownMajorVersion.ValueChanged
    If SwCambiaValoreInCorso_internal = False Then
      RiCalcolaVersione()
    End If
  End Sub

  Private Sub NumericUpDownMinorVersion_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownMinorVersion.ValueChanged
    If SwCambiaValoreInCorso_internal = False Then
      RiCalcolaVersione()
    End If
  End Sub

  Private Sub NumericUpDownBuildVersion_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownBuildVersion.ValueChanged
    If SwCambiaValoreInCorso_internal = False Then
      RiCalcolaVersione()
    End If
  End Sub
  Public Sub RiCalcolaVersione()
    ' Set before the clamping writes below, whose ValueChanged events would otherwise call this
    ' method again.
    SwCambiaValoreInCorso_internal = True
    Dim TemplateVersione As New System.Version(Convert.ToInt32(NumericUpDownMajorVersion.Value), Convert.ToInt32(NumericUpDownMinorVersion.Value), Convert.ToInt32(NumericUpDownBuildVersion.Value))
    ' Version compares major first, then minor, then build. With minimum 1.2.4, the entry 1.3.0 is
    ' accepted, while 1.2.0 is raised to 1.2.4 in all three boxes.
    If TemplateVersione < VersioneMinima_internal Then
      VersioneCorrente_internal = VersioneMinima_internal
      NumericUpDownMajorVersion.Value = VersioneCorrente_internal.Major
      NumericUpDownMinorVersion.Value = VersioneCorrente_internal.Minor
      NumericUpDownBuildVersion.Value = VersioneCorrente_internal.Build
    Else
      VersioneCorrente_internal = TemplateVersione
    End If
    SwCambiaValoreInCorso_internal = False
  End Sub
  Public ReadOnly Property VersioneCorrente() As System.Version
    Get
      Return VersioneCorrente_internal
    End Get
  End Property
End Class
