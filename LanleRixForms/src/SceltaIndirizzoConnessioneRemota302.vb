' Lets the user pick one of three values: a NetBIOS name, an IPv4 address or an IPv6 address.
' CaricaDati enables one radio button per non-blank value and preselects the first available in
' that order. The SwScegli properties then report which button is checked once the form is done.
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Partial Public Class SceltaIndirizzoConnessioneRemota302
    Private Sub SceltaIndirizzoConnessioneRemota_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        Dim TabIndex_ As Integer = 0

        RadioButtonNomeNetBIOS.TabIndex = TabIndex_
        TabIndex_ += 1
        RadioButtonIndirizzoIPv4.TabIndex = TabIndex_
        TabIndex_ += 1
        RadioButtonIndirizzoIPv6.TabIndex = TabIndex_
    End Sub

    Public Sub GlobalizzaControlli()
        RadioButtonNomeNetBIOS.Text = My.Resources.Nome_NetBIOS
        RadioButtonIndirizzoIPv4.Text = My.Resources.Indirizzo_IPv4
        RadioButtonIndirizzoIPv6.Text = My.Resources.Indirizzo_IPv6
    End Sub

    ''' <summary>
    ''' Trim makes whitespace-only values count as missing. Priority is NetBIOS, then IPv4, then
    ''' IPv6: with all three present NetBIOS is checked, and with only IPv4 and IPv6 present IPv4 is
    ''' checked. When all three are blank every button is disabled, none is checked and all SwScegli
    ''' properties return False.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeNetBIOS As String, ByVal IndirizzoIPv4 As String, ByVal IndirizzoIPv6 As String)
        If Trim(NomeNetBIOS) <> "" Then
            RadioButtonNomeNetBIOS.Enabled = True
            RadioButtonNomeNetBIOS.Checked = True
        Else
            RadioButtonNomeNetBIOS.Enabled = False
        End If
        If Trim(IndirizzoIPv4) <> "" Then
            RadioButtonIndirizzoIPv4.Enabled = True
            If RadioButtonNomeNetBIOS.Enabled = False Then
                RadioButtonIndirizzoIPv4.Checked = True
            End If
        Else
            RadioButtonIndirizzoIPv4.Enabled = False
        End If
        If Trim(IndirizzoIPv6) <> "" Then
            RadioButtonIndirizzoIPv6.Enabled = True
            If RadioButtonNomeNetBIOS.Enabled = False And RadioButtonIndirizzoIPv4.Enabled = False Then
                RadioButtonIndirizzoIPv6.Checked = True
            End If
        Else
            RadioButtonIndirizzoIPv6.Enabled = False
        End If
    End Sub

    Public ReadOnly Property SwScegliNomeNetBIOS() As Boolean
        Get
            Return RadioButtonNomeNetBIOS.Checked
        End Get
    End Property

    Public ReadOnly Property SwScegliIndirizzoIPv4() As Boolean
        Get
            Return RadioButtonIndirizzoIPv4.Checked
        End Get
    End Property

    Public ReadOnly Property SwScegliIndirizzoIPv6() As Boolean
        Get
            Return RadioButtonIndirizzoIPv6.Checked
        End Get
    End Property
End Class
