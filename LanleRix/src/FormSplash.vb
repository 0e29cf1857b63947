''' <summary>
''' Splash window that shows the console version and the LanleRix version it targets, and lets the
''' caller wait for its close timer's first tick; CaricaDati must run before the form loads, since
''' Load copies the prepared strings into the labels.
''' </summary>
Public Class FormSplash
    Private StringaVersione As String
    Private StringaDesignedFor As String
    Private SwUnGiroFatto As Boolean = False

    Public Sub CaricaDati(ByVal VersioneConsole As Version, ByVal VersioneAssemblyAllegato As Version)
        StringaVersione = My.Resources.Versione
        If VersioneConsole.Revision <= 0 Then
            StringaVersione &= " " & VersioneConsole.Major & "." & VersioneConsole.Minor & "." & VersioneConsole.Build
        Else
            StringaVersione &= " " & VersioneConsole.Major & "." & VersioneConsole.Minor & "." & VersioneConsole.Build + 1 & " Beta " & VersioneConsole.Revision
        End If
        ' This appends to the field, so calling CaricaDati twice repeats the text. For example,
        ' 3.1.2 gives "LanleRix 3.1 Service Pack 2".
        StringaDesignedFor &= My.Resources.Progettata_per & " LanleRix " & VersioneAssemblyAllegato.Major & "." & VersioneAssemblyAllegato.Minor
        If Not VersioneAssemblyAllegato.Build = 0 Then StringaDesignedFor &= " Service Pack " & VersioneAssemblyAllegato.Build
    End Sub

    Public Sub AttendiChiusura()
        ' Pumps window messages until the timer sets the flag; nothing resets it, so later calls
        ' return at once.
        Do Until SwUnGiroFatto = True
            System.Windows.Forms.Application.DoEvents()
        Loop
    End Sub

    Private Sub FormSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LabelVersioneConsole.Text = StringaVersione
        LabelDesignedFor.Text = StringaDesignedFor
    End Sub

    Private Sub TimerChiudiFinestra_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerChiudiFinestra.Tick
        SwUnGiroFatto = True
    End Sub

    Private Sub GroupBox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
