''' <summary>
''' Builds an in-memory tree of named keys, in which each node keeps its root type, its parent and
''' its list of children. A root is made with a root type, and a child copies that type from its
''' parent. AddKey grows the tree one level under the node it is called on, and Percorso walks
''' parent links back up to the root to build the full name.
''' </summary>
Public Class Chiave
	Dim TipoChiave_internal As TipoChiave = TipoChiave.CURRENT_USER
	Dim Genitore_internal As Chiave
	Dim Nome_internal As String = ""
	Dim Sottochiavi_internal As New List(Of Chiave)

	Sub New(ByVal TipoChiave As TipoChiave, ByVal Nome As String)
		TipoChiave_internal = TipoChiave
		Genitore_internal = Nothing
		Nome_internal = Nome
	End Sub
	Sub New(ByVal Genitore As Chiave, ByVal Nome As String)
		' Genitore must not be Nothing, because its TipoChiave is read before anything is stored.
		TipoChiave_internal = Genitore.TipoChiave
		Genitore_internal = Genitore
		Nome_internal = Nome
	End Sub
	Public ReadOnly Property TipoChiave() As TipoChiave
		Get
			Return TipoChiave_internal
		End Get
	End Property
	Public ReadOnly Property Nome() As String
		Get
			Return Nome_internal
		End Get
	End Property
	''' <summary>
	''' The child is always created with Me as its parent. Names are compared case-insensitively, so
	''' adding "SOFTWARE" where "Software" exists adds nothing and returns Nothing.
	''' </summary>
	Public Function AddKey(ByVal Genitore As Chiave, ByVal Nome As String) As Chiave
		Dim Ris As Chiave = Nothing
		Dim GiaDefinita As Boolean = False
		Dim NuovaChiave As New Chiave(Me, Nome)
		If Sottochiavi_internal IsNot Nothing Then
			For Each Chiave As Chiave In Sottochiavi_internal
				If UCase(Chiave.Nome) = UCase(Nome) Then
					GiaDefinita = True
				End If
			Next
		End If
		If Not GiaDefinita Then
			Sottochiavi_internal.Add(NuovaChiave)
			Ris = NuovaChiave
		End If
		Return Ris
	End Function
	Public Function Percorso() As String
		Dim Ris As String = ""
		If Genitore_internal Is Nothing Then
			Ris = Nome_internal
		Else
			' This recurses up to the root. Root "A" with child "B" and grandchild "C" gives
			' "A\B\C".
			Ris &= Genitore_internal.Percorso & "\" & Nome
		End If
		Return Ris
	End Function
	Public ReadOnly Property Sottochiavi() As List(Of Chiave)
		Get
			Return Sottochiavi_internal
		End Get
	End Property
End Class
