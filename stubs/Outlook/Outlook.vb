' Stand-in for Microsoft Outlook, which the program reaches through COM with
' CreateObject("Outlook.application") to prepare a mail with an attachment for the user to send.
' There is no COM or Outlook here: the VB runtime's CreateObject finds this class by its ProgId.
' It has only the members the program calls. Display records the prepared mail (subject and
' attachment paths) on the console and in Outlook.Display.txt in the temporary folder; nothing is sent.

''' <summary>Outlook.Application: GetNameSpace("MAPI"), CreateItem(0) and Version.</summary>
<Runtime.InteropServices.ProgId("Outlook.Application")>
Public Class Application

    Public ReadOnly Property Version As String = "16.0.0.0"

    Public Function GetNameSpace(ByVal Type As String) As [NameSpace]
        Return New [NameSpace] With {.Application = Me}
    End Function

    Public Function CreateItem(ByVal ItemType As Integer) As MailItem
        Return New MailItem
    End Function

End Class

''' <summary>The MAPI namespace, through which the program reads Application.Version.</summary>
Public Class [NameSpace]
    Public Property Application As Application
End Class

Public Class MailItem

    Public Property Subject As String

    Public ReadOnly Property Attachments As New Attachments

    ''' <summary>Shows the prepared mail: here, writes it to the console and appends it to the file.</summary>
    Public Sub Display()
        Dim Testo = "Outlook (stand-in) " & Now.ToString("s") & ": Subject: " & Subject & Environment.NewLine &
                    String.Concat(Attachments.Paths.Select(Function(Percorso) "  Attachment: " & Percorso & Environment.NewLine))
        Console.Write(Testo)
        IO.File.AppendAllText(IO.Path.Combine(IO.Path.GetTempPath(), "Outlook.Display.txt"), Testo)
    End Sub

End Class

Public Class Attachments

    Friend ReadOnly Paths As New List(Of String)

    Public Sub Add(ByVal Source As String, ByVal Type As Integer)
        Paths.Add(Source)
    End Sub

End Class
