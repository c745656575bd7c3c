Namespace Lorbeto
Public Class clsCollections

  Private cLog As clsLog

  Public Sub New(ByRef LoggingClass As clsLog)
    cLog = LoggingClass
  End Sub

  ''' <summary>
  ''' Items are added without keys, in array order, at positions 1 to n. A Nothing array throws.
  ''' </summary>
  Public Function ArrayToCollection(ByVal Arr As Object()) As Collection
    Dim colItems As New Collection
    For Each ArrItem In Arr
      colItems.Add(ArrItem)
    Next
    Return colItems
  End Function

  Public Sub RemoveSelectedItems(ByRef Listview1 As ListView)
    Dim Items As New Collection
    ' Selected items are copied first because removing them while enumerating SelectedItems would
    ' change that collection mid-loop.
    For Each Itm As ListViewItem In Listview1.SelectedItems
      Items.Add(Itm)
    Next
    For Each Itm As ListViewItem In Items
      Listview1.Items.Remove(Itm)
    Next
    Items.Clear()
  End Sub

  ' These simply get an addressable sort function so we can go Sort(c1) - not nicely encapsulated at the moment but could change later. I want the convenience of a Form sort function that is called as Sort(c1, c2) and then these 
  ' functions called by that.
  Public Sub SortSimpleCollectionReverse_DeletesKeys(ByRef colUnsorted As Collection)
    Dim boolNotSorted As Boolean
    Dim i As Integer
    Dim intstart As Integer = 1
    Dim intstop As Integer = colUnsorted.Count

    ' Current algorithm: * - element pair we are looking at
    ' 1. Sort the bottom half by moving smallest element to the bottom
    ' 2. Increment start, Decrement Stop
    ' 3. Sort the top half by moving largest element to the top
    ' 4. Repeat until intstart pointer = intstop pointer
    Try
      Do
        boolNotSorted = True
        For i = intstart To (intstop - 1) Step 1
          If colUnsorted(i) < colUnsorted(i + 1) Then
            boolNotSorted = False
            Dim vTemp As Object = colUnsorted(i)
            colUnsorted.Remove(i)
            ' Re-adding after position i swaps the neighbours. For example, [2, 5] becomes [5]
            ' after Remove, then [5, 2] after Add.
            colUnsorted.Add(vTemp, , , i)
          End If
        Next
        ' Each forward pass fixes the last open position, so the lower bound of the backward pass
        ' moves up.
        intstart += 1
        For i = intstop To intstart Step -1
          If colUnsorted(i) > colUnsorted(i - 1) Then
            boolNotSorted = False
            Dim vTemp As Object = colUnsorted(i)
            colUnsorted.Remove(i)
            ' Re-inserting before position i - 1 moves the item in front of its left neighbour.
            colUnsorted.Add(vTemp, , i - 1)
          End If
        Next
        ' The backward pass fixes the first open position, so the next forward pass stops one
        ' earlier.
        intstop -= 1
      Loop Until boolNotSorted = True
    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
    End Try
  End Sub

  ''' <summary>
  ''' This is the same shaker sort in ascending order, with the same loss of keys and late-bound
  ''' comparison.
  ''' </summary>
  Public Sub SortSimpleCollection_DeletesKeys(ByRef colUnsorted As Collection)
    Dim boolNotSorted As Boolean
    Dim i As Integer
    Dim intstart As Integer = 1
    Dim intstop As Integer = colUnsorted.Count

    ' Current algorithm: * - element pair we are looking at
    ' 1. Sort the bottom half by moving smallest element to the bottom
    ' 2. Increment start, Decrement Stop
    ' 3. Sort the top half by moving largest element to the top
    ' 4. Repeat until intstart pointer = intstop pointer
    Try
      Do
        boolNotSorted = True
        For i = intstart To (intstop - 1) Step 1
          If colUnsorted(i) > colUnsorted(i + 1) Then
            boolNotSorted = False
            Dim vTemp As Object = colUnsorted(i)
            colUnsorted.Remove(i)
            colUnsorted.Add(vTemp, , , i)
          End If
        Next
        intstart += 1
        For i = intstop To intstart Step -1
          If colUnsorted(i) < colUnsorted(i - 1) Then
            boolNotSorted = False
            Dim vTemp As Object = colUnsorted(i)
            colUnsorted.Remove(i)
            colUnsorted.Add(vTemp, , i - 1)
          End If
        Next

        intstop -= 1
      Loop Until boolNotSorted = True
    Catch ex As Exception
      cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
    End Try
  End Sub

  ''' <summary>
  ''' True when the collection holds an item under Key (keys ignore case).
  ''' </summary>
  Public Function KeyUsedS(ByVal col As Collection, ByVal Key As String) As Boolean
    Return col.Contains(Key)
  End Function

  Public Function GetKey(ByVal col As Collection, ByVal index As Integer) As String
    ' Reads private members of Collection by reflection: the node at the item's place in its list,
    ' and that node's key, Nothing for an item added without one. If the runtime lacks them, this
    ' throws. The index is 1-based, and the list throws when it is out of range.
    Dim Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
    Dim oList As Object = GetType(Collection).GetField("m_ItemsList", Flags).GetValue(col)
    Dim oNode As Object = oList.GetType.GetProperty("Item", Flags).GetValue(oList, New Object() {index - 1})
    Return CStr(oNode.GetType.GetField("m_Key", Flags).GetValue(oNode))
  End Function

End Class
End Namespace
