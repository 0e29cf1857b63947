' Both tests build the assignment panels outside any ticket form and read their private state
' through Membro and the grid through Trova. The second test hosts a panel in a shown form, puts
' one row with a chosen tag in its grid, and calls SPChiamataAssegna while Modali answers any
' dialog it raises.
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' 007 Forms: the ticket assignment panels. With no SQL Server the assignment service
''' fails, and the work-note dialog is answered with Cancel.
''' </summary>
Public Class ChiamateTest

    Private Const Privato As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' Tries a private instance property first and falls back to a field of that name; if neither
    ''' exists, the field lookup yields Nothing and the call fails.
    ''' </summary>
    Private Shared Function Membro(Oggetto As Object, Nome As String) As Object
        Dim Proprieta = Oggetto.GetType().GetProperty(Nome, Privato)
        Return If(Proprieta IsNot Nothing, Proprieta.GetValue(Oggetto), Oggetto.GetType().GetField(Nome, Privato).GetValue(Oggetto))
    End Function

    ' The login column is captioned Login and the description column Operatore.
    <Xunit.Fact>
    Public Sub Intestazioni350AlPostoGiusto()
        Using Pannello As New LanleRix.Forms.AssegnaChiamata350
            Pannello.CaricaTestataTabellaOperatori()
            Dim Griglia = Trova(Of DataGridView)(Pannello, "GridOperatori")
            ' The resource class is reached by reflection because its properties are not public,
            ' hence NonPublic Or Static.
            Dim Risorse = GetType(LanleRix.Forms.AssegnaChiamata350).Assembly.GetType("LanleRix.Forms.My.Resources.Resources")
            Xunit.Assert.Equal(Risorse.GetProperty("Login", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Griglia.Columns("LoginOperatore").HeaderText)
            Xunit.Assert.Equal(Risorse.GetProperty("Operatore", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Griglia.Columns("DescrizioneOperatore").HeaderText)
        End Using
    End Sub

    ' An operator picked but not assigned (work note cancelled in 3.5, service error in 2.5) does
    ' not become the operator the grid greys as the ticket's holder.
    <Xunit.Theory>
    <Xunit.InlineData("250")>
    <Xunit.InlineData("350")>
    Public Sub OperatoreNonAssegnatoNonDiventaTitolare(Versione As String)
        ' One panel per version, held as UserControl so that the steps after the branch are
        ' shared.
        Using Finestra As New Form, Pannello As UserControl = If(Versione = "250", New LanleRix.Forms.AssegnaChiamata250, DirectCast(New LanleRix.Forms.AssegnaChiamata350, UserControl))
            Dim Scelto As Object
            If Versione = "250" Then
                Dim P = DirectCast(Pannello, LanleRix.Forms.AssegnaChiamata250)
                P.CaricaDati("np:nessuno", "LanleRix", 5, New Version(2, 5, 9), Guid.NewGuid, 2024, 1)
                ' One group item is added so that selecting index 0 below has an item to pick.
                Trova(Of LanleRix.ImageControls.ImageComboBox)(P, "ImageComboGruppiSupporto").AddItem(New LanleRix.ImageControls.ImageControlItem With {.Tag = Guid.NewGuid})
                P.CaricaTestataTabellaOperatori()
                Scelto = Guid.NewGuid
            Else
                DirectCast(Pannello, LanleRix.Forms.AssegnaChiamata350).CaricaTestataTabellaOperatori()
                Scelto = New Byte() {1, 5, 0, 0}
            End If
            ' The holder before the call is kept to prove that a failed assignment leaves it
            ' unchanged.
            Dim Prima = Membro(Pannello, "SIDOperatoreAssegnato_internal")
            Dim Griglia = Trova(Of DataGridView)(Pannello, "GridOperatori")
            Finestra.Controls.Add(Pannello)
            Finestra.Show()
            If Versione = "250" Then Trova(Of LanleRix.ImageControls.ImageComboBox)(Pannello, "ImageComboGruppiSupporto").SelectedIndex = 0
            ' The grid gets one row carrying the version's tag and is made current, so the
            ' assignment acts on that row.
            Griglia.Rows(Griglia.Rows.Add()).Tag = Scelto
            Griglia.CurrentCell = Griglia.Rows(0).Cells(0)
            Dim Esito As Boolean = True
            ' The assignment is expected to fail: the 3.5 work note is cancelled and the 2.5
            ' service cannot reach the server.
            Modali(Sub() Esito = CBool(Pannello.GetType().GetMethod("SPChiamataAssegna").Invoke(Pannello, Nothing)))
            Xunit.Assert.False(Esito)
            Xunit.Assert.Equal(Prima, Membro(Pannello, "SIDOperatoreAssegnato_internal"))
        End Using
    End Sub

End Class
