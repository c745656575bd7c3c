Namespace SjXml
''' <summary>
''' An ordered collection of items, each under its own ID. Indexes are 1-based, as a VB
''' Collection's are.
''' </summary>
Public Class clsGenericBase(Of T As clsBase)
    Implements IEnumerable(Of T)

    Private mvarItems As New List(Of T)

    ''' <summary>
    ''' Adds an item that is not in the collection yet, giving it a free ID when it has none or its
    ''' ID is taken; False when the very item is already held.
    ''' </summary>
    Public Function Added(ByVal Item As T) As Boolean
        Return Inserted(Item, mvarItems.Count + 1)
    End Function

    ''' <summary>
    ''' As Added, placing the item at Index (1-based); an index past the end adds it last.
    ''' </summary>
    Public Function Inserted(ByVal Item As T, ByVal Index As Integer) As Boolean
        If Item Is Nothing OrElse mvarItems.Contains(Item) OrElse Index < 1 Then Return False
        If Item.ID = 0 OrElse IDUsed(Item.ID) Then Item.ID = mvarItems.Select(Function(i) i.ID).DefaultIfEmpty(0).Max + 1
        mvarItems.Insert(Math.Min(Index - 1, mvarItems.Count), Item)
        Return True
    End Function

    Public Function IDUsed(ByVal ID As Integer) As Boolean
        Return ByID(ID) IsNot Nothing
    End Function

    ''' <summary>
    ''' The item with this ID, or Nothing.
    ''' </summary>
    Public Function ByID(ByVal ID As Integer) As T
        Return mvarItems.Find(Function(i) i.ID = ID)
    End Function

    Public Function ByIndex(ByVal Index As Integer) As T
        Return mvarItems(Index - 1)
    End Function

    Public Sub RemoveByID(ByVal ID As Integer)
        mvarItems.RemoveAll(Function(i) i.ID = ID)
    End Sub

    Public Sub RemoveByIndex(ByVal Index As Integer)
        mvarItems.RemoveAt(Index - 1)
    End Sub

    Public Sub Clear()
        mvarItems.Clear()
    End Sub

    Public Function Count() As Integer
        Return mvarItems.Count
    End Function

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return mvarItems.GetEnumerator
    End Function

    Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mvarItems.GetEnumerator
    End Function

End Class
End Namespace
