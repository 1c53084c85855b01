' Stores Location objects under integer keys in the base class's hashtable. Add writes each key
' back into the location's Index. Lookups go through the indexer by key, or through a linear scan
' of the values by zip code or name. DefaultLocal is a plain integer that callers set.
Imports System.Collections

Public Class LocationDictionary
       Inherits DictionaryBase

       Private _default As Integer
       Public Property DefaultLocal() As Integer
           Get
               Return _default
           End Get
           Set(ByVal Value As Integer)
               _default = Value
           End Set
       End Property

       Public Sub New()
           MyBase.New()
	End Sub

	''' <summary>
	''' Reading a missing key gives Nothing; setting through here also adds a new key but, unlike
	''' Add, leaves the location's Index untouched.
	''' </summary>
	Default Public Property item(ByVal key As Integer) As Location
		Get
			Return CType(MyBase.Dictionary.Item(key), Location)
		End Get
		Set(ByVal Value As Location)
			MyBase.Dictionary.Item(key) = Value
		End Set
	End Property

	Public Function GetEnumerator() As IEnumerator
           ' Yields the Location values rather than the base class's key/value entries, in
           ' hashtable order.
           Return InnerHashtable.Values.GetEnumerator
	End Function

       Public Sub Add(ByVal key As Integer, ByVal item As Location)
           ' A duplicate key throws here, before Index is changed.
           Dictionary.Add(key, item)
           item.Index = key
       End Sub
       Public Sub Add(ByVal Item As Location)
           ' The first location added to an empty dictionary gets key 1; a key a Remove left
           ' taken is passed over for the next free one.
           Dim key As Integer = Dictionary.Count + 1
           ' Example: with keys 1 and 3 left after removing 2, Count + 1 is 3, which is taken, so
           ' the new location gets 4.
           Do While Dictionary.Contains(key)
               key += 1
           Loop
           Dictionary.Add(key, Item)
           Item.Index = key
       End Sub

	Public Sub Remove(ByVal key As Integer)
		MyBase.Dictionary.Remove(key)
	End Sub

	Public Sub Remove(ByVal Location As Location)
		Dim i As Integer
           ' Keys are copied first because removing entries while enumerating the live key
           ' collection would break the loop; matching is by reference, so every key holding this
           ' object is removed.
           For Each i In New ArrayList(Dictionary.Keys)
               If Dictionary.Item(i) Is Location Then Remove(i)
		Next
	End Sub

	Public Function Find(ByVal ZipCode As String) As Location
           ' Returns the first match in hashtable order, or Nothing when no zip code matches.
           For Each s As Location In Dictionary.Values
               If s.ZipCode = ZipCode Then Return s
           Next
	End Function

       Public Function FindByName(ByVal Name As String) As Location
           For Each s As Location In Dictionary.Values
               If s.Name = Name Then Return s
           Next
       End Function
End Class
