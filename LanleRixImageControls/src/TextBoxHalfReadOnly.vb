' Keeps a fixed prefix at the start of the text box and lets the user edit only the text after it.
' SetAllText, SetReadonlyText and SetWritableText rebuild the whole text as prefix plus editable
' part, setting SwOggettoInInizializzazione_internal so the change handler does no repair and
' raises no event. For user edits, the handler puts back the prefix when the caret ends inside it,
' then re-raises TextChanged. It records the text length after every change, which the next repair
' needs.
Option Explicit On
Public Class TextBoxHalfReadOnly

  Public Event TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
  Private StringaReadonly_internal As String = ""
  Private SwOggettoInInizializzazione_internal As Boolean = False
  Private LunghezzaTestoPrecedente_internal As Integer = 0
  Private Sub ControlloTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloTextBox.TextChanged
    If SwOggettoInInizializzazione_internal = False Then
      Dim Stringa_appo_internal As String
      ' A caret left before the end of the prefix means the edit touched the prefix. Edits that
      ' leave the caret at or after it are not repaired.
      If ControlloTextBox.SelectionStart < StringaReadonly_internal.Length Then
        ' Set so that the Text assignment below, which re-enters this handler, neither repairs
        ' again nor raises the event.
        SwOggettoInInizializzazione_internal = True
        Dim Coda_internal As String = ControlloTextBox.Text.Substring(ControlloTextBox.SelectionStart)
        ' Works out how many prefix characters remain at the start of the tail. Example: prefix
        ' "AB", previous text "ABcd" (4), user types "x" at position 0, giving "xABcd" with the
        ' caret at 1. Coda is "ABcd" (4), so 2-(4-4)=2 and the tail becomes "cd". After a
        ' backspace over "B" ("Acd", caret 1), Coda is "cd", 2-(4-2)=0, and the tail is again
        ' "cd".
        Dim CaratteriFissiInCoda_internal As Integer = StringaReadonly_internal.Length - (LunghezzaTestoPrecedente_internal - Coda_internal.Length)
        Stringa_appo_internal = Coda_internal.Substring(Math.Max(CaratteriFissiInCoda_internal, 0))
        ControlloTextBox.Text = StringaReadonly_internal & Stringa_appo_internal
        ControlloTextBox.SelectionStart = StringaReadonly_internal.Length
        SwOggettoInInizializzazione_internal = False
      End If
      RaiseEvent TextChanged(sender, e)
    End If
    ' Runs even while the guard is set, so the length also follows text written by the setters.
    LunghezzaTestoPrecedente_internal = ControlloTextBox.Text.Length
  End Sub
  Public Sub SetAllText(ByVal StringaReadOnly As String, ByVal StringaScrivibile As String)
    SwOggettoInInizializzazione_internal = True
    StringaReadonly_internal = StringaReadOnly
    ControlloTextBox.Text = StringaReadOnly & StringaScrivibile
    ControlloTextBox.SelectionStart = StringaReadOnly.Length
    SwOggettoInInizializzazione_internal = False
  End Sub
  Public Sub SetWritableText(ByVal StringaScrivibile As String)
    SwOggettoInInizializzazione_internal = True
    ControlloTextBox.Text = StringaReadonly_internal & StringaScrivibile
    ControlloTextBox.SelectionStart = StringaReadonly_internal.Length
    SwOggettoInInizializzazione_internal = False
  End Sub
  Public Sub SetReadonlyText(ByVal StringaReadOnly As String)
    Dim Appo_Stringa_Scrivibile As String
    ' Read under the old prefix length, before the prefix is replaced.
    Appo_Stringa_Scrivibile = GetWritableText
    SwOggettoInInizializzazione_internal = True
    StringaReadonly_internal = StringaReadOnly
    ControlloTextBox.Text = StringaReadOnly & Appo_Stringa_Scrivibile
    ControlloTextBox.SelectionStart = StringaReadonly_internal.Length
    SwOggettoInInizializzazione_internal = False
  End Sub
  Public ReadOnly Property GetAllText() As String
    Get
      Return ControlloTextBox.Text
    End Get
  End Property
  Public ReadOnly Property GetWritableText() As String
    Get
      GetWritableText = ""
      ' Text no longer than the prefix has no editable part.
      If ControlloTextBox.Text.Length <= StringaReadonly_internal.Length Then
        Return ""
      End If
      GetWritableText = Microsoft.VisualBasic.Right(ControlloTextBox.Text, ControlloTextBox.Text.Length - StringaReadonly_internal.Length)
    End Get
  End Property
  Public ReadOnly Property GetReadonlyText() As String
    Get
      Return StringaReadonly_internal
    End Get
  End Property
  ''' <summary>
  ''' Reading and writing Text touches only the editable part. Setting it keeps the current prefix.
  ''' </summary>
  Public Overrides Property Text() As String
    Get
      Return GetWritableText
    End Get
    Set(ByVal Value As String)
      SetWritableText(Value)
    End Set
  End Property
End Class
