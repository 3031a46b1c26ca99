' Holds an ordered list of converter objects in a lazily created ArrayList and offers positional
' access, filtering by exact type, range copies and a comma-joined C# rendering. Every member
' reads or writes through the Contents property, so the list exists even before anything is added.
' First through Tenth and Last return Nothing instead of throwing when the list is too short.
Imports System.Text


Public Class VBConverterObjectCollection
	Inherits VBConverterObject
	Default Public ReadOnly Property Item(ByVal i As Integer) As Object
		Get
			Return Contents(i)
		End Get
	End Property
	Public Overrides Function IsVBConverterObjectCollection() As Boolean
		Return True
	End Function
	''' <summary>
	''' Builds a new list and swaps it in instead of removing items in place, so a caller still
	''' holding the old Contents list keeps the removed items.
	''' </summary>
	Public Sub DeleteType(ByVal t As Type)

		Dim newContents As New ArrayList
		Dim anItem As Object

		For Each anItem In Contents
			' Compares exact runtime types, so instances of subclasses of t are kept.
			If anItem.GetType IsNot t Then
				newContents.Add(anItem)
			End If
		Next

		Me.Contents = newContents

	End Sub
	Private m_contents As ArrayList
	Public Property Contents() As ArrayList
		Get
			' Created on first read, so callers never see Contents as Nothing, even after it has
			' been set to Nothing.
			If IsNothing(m_contents) Then
				m_contents = New ArrayList
			End If
			Return m_contents
		End Get
		Set(ByVal Value As ArrayList)
			m_contents = Value
		End Set
	End Property

	Public ReadOnly Property Length() As Integer
		Get
			Return ContentsCount
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return "Collection With " & ContentsCount & " Objects"
	End Function

	''' <summary>
	''' Nothing is silently dropped, so ContentsCount counts only real items.
	''' </summary>
	Public Overloads Sub Add(ByVal item As Object)
		If Not IsNothing(item) Then
			Contents.Add(item)
		End If
	End Sub

	Public Overloads Sub Add(ByVal collection As VBConverterObjectCollection)

		' Each element of the other collection must be a VBConverterObject to fit this loop
		' variable. Elements pass through Add(Object), so Nothing entries are skipped.
		Dim thing As VBConverterObject
		If Not IsNothing(collection) Then
			For Each thing In collection.Contents
				Add(CObj(thing))
			Next
		End If

	End Sub

	Public ReadOnly Property ContentsCount() As Integer
		Get
			Return Contents.Count
		End Get
	End Property
	''' <summary>
	''' Both bounds are inclusive: CopyContents(1, 3) on five items returns the items at 1, 2 and 3.
	''' A start greater than the end gives an empty list.
	''' </summary>
	Public Function CopyContents(ByVal startIndex As Integer, ByVal endIndex As Integer) As ArrayList
		Dim i As Integer

		Dim newContents As New ArrayList

		For i = startIndex To endIndex
			newContents.Add(Contents.Item(i))
		Next

		Return newContents

	End Function
	Public Function CopyContents() As ArrayList
		Dim i As Integer

		Dim newContents As New ArrayList

		For i = 0 To ContentsCount - 1
			newContents.Add(Contents.Item(i))
		Next

		Return newContents

	End Function
	Public Function CopyContents(ByVal startIndex As Integer) As ArrayList

		Dim i As Integer

		Dim newContents As New ArrayList

		For i = startIndex To ContentsCount - 1
			newContents.Add(Contents.Item(i))
		Next

		Return newContents

	End Function
	''' <summary>
	''' Ubound is ContentsCount - 1, so it is -1 exactly when the list is empty.
	''' </summary>
	Public ReadOnly Property Last() As VBConverterObject
		Get
			If Ubound = -1 Then
				Return Nothing
			Else
				Return Contents(Ubound)
			End If
		End Get
	End Property

	Public ReadOnly Property First() As VBConverterObject
		Get
			If ContentsCount = 0 Then
				Return Nothing
			Else
				Return Contents(0)
			End If
		End Get
	End Property

	Public ReadOnly Property Second() As VBConverterObject
		Get
			If ContentsCount < 2 Then
				Return Nothing
			Else
				Return Contents(1)
			End If
		End Get
	End Property

	Public ReadOnly Property Third() As VBConverterObject
		Get
			If ContentsCount < 3 Then
				Return Nothing
			Else
				Return Contents(2)
			End If
		End Get
	End Property

	Public ReadOnly Property Fourth() As VBConverterObject
		Get
			If ContentsCount < 4 Then
				Return Nothing
			Else
				Return Contents(3)
			End If
		End Get
	End Property

	Public ReadOnly Property Fifth() As VBConverterObject
		Get
			If ContentsCount < 5 Then
				Return Nothing
			Else
				Return Contents(4)
			End If
		End Get
	End Property

	Public ReadOnly Property Sixth() As VBConverterObject
		Get
			If ContentsCount < 6 Then
				Return Nothing
			Else
				Return Contents(5)
			End If
		End Get
	End Property

	Public ReadOnly Property Seventh() As VBConverterObject
		Get
			If ContentsCount < 7 Then
				Return Nothing
			Else
				Return Contents(6)
			End If
		End Get
	End Property
	Public ReadOnly Property Eighth() As VBConverterObject
		Get
			If ContentsCount < 8 Then
				Return Nothing
			Else
				Return Contents(7)
			End If
		End Get
	End Property

	Public ReadOnly Property Ninth() As VBConverterObject
		Get
			If ContentsCount < 9 Then
				Return Nothing
			Else
				Return Contents(8)
			End If
		End Get
	End Property

	Public ReadOnly Property Tenth() As VBConverterObject
		Get
			If ContentsCount < 10 Then
				Return Nothing
			Else
				Return Contents(9)
			End If
		End Get
	End Property

	Public ReadOnly Property Ubound() As Integer
		Get
			Return ContentsCount - 1
		End Get
	End Property

	Public Overrides ReadOnly Property ToCSharp() As String
		Get
			Dim count As Integer
			' Items are joined with ", " and no trailing separator: three items rendering as a, b
			' and c give "a, b, c", and an empty collection gives "". Each item must be a
			' VBConverterObject.
			Dim returnValue As New StringBuilder
			count = 0
			Dim thing As VBConverterObject

			For Each thing In Contents

				count = count + 1
				If count = 1 Then
					returnValue.Append(thing.ToCSharp)
				Else
					returnValue.Append(", ")
					returnValue.Append(thing.ToCSharp)
				End If

			Next

			Return returnValue.ToString

		End Get
	End Property
	Public Sub TrimToSize()
		Contents.TrimToSize()
	End Sub

End Class
