' Keeps the project's clsItem objects and converts them to and from an <ITEMS> XML block.
' CreateFromXML clears the collection, parses each item fragment into a new clsItem and adds it
' through AddItem, while WriteXML wraps each item's DataAsXML in the group tags. LoadDB and SaveDB
' link these to a file, and Resort reorders items by SortOrder.
Imports SjXml
Imports LorreNex.clsShared

Public Class clsItems
    Inherits clsGenericBase(Of clsItem)
    Public Const ObjectName As String = "Items"

    ''' <summary>
    ''' With ObjectName "Items" these become "&lt;ITEMS&gt;" and "&lt;/ITEMS&gt;", the tags around
    ''' the whole group.
    ''' </summary>
    Private XMLOPENGROUP As String = "<" & ObjectName.ToUpper & ">"
    Private XMLCLOSEGROUP As String = "</" & ObjectName.ToUpper & ">"

    Private mvarCurrentFilename As String = ""

    ' ******** Grab Contacts by key (WindoW's ID)
    Public Function ItemByID(ByVal ID As Integer) As clsItem
        Return MyBase.ByID(ID)
    End Function

    Public Function ItemByIndex(ByVal Index As Integer) As clsItem
        Return MyBase.ByIndex(Index)
    End Function

    ' ****** Opening and closing tags
    Public ReadOnly Property OpenGroupTag() As String
        Get
            Return XMLOPENGROUP
        End Get
    End Property

    Public ReadOnly Property CloseGroupTag() As String
        Get
            Return XMLCLOSEGROUP
        End Get
    End Property

    ''' <summary>
    ''' AddedToProject is set only when the base collection accepts the item; a refused item is left
    ''' unchanged and False is returned.
    ''' </summary>
    Public Function AddItem(ByRef Item As yNotes.clsItem) As Boolean
        If MyBase.Added(Item) Then
            Item.AddedToProject = True
            AddItem = True
        Else
            AddItem = False

        End If
    End Function

    Public Sub RemoveItemByID(ByVal ID As Integer)
        If MyBase.IDUsed(ID) Then
            MyBase.RemoveByID(ID)
        Else
            cLog.AddAction("Tried to remove Item ID " & ID & " but it's not in the project.", "", "")
        End If
    End Sub

    Public Sub RemoveItemByIndex(ByVal Index As Integer)
        MyBase.RemoveByIndex(Index)
    End Sub

    ' ******* Build from XML array returned from ExtractXMLArr
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        Dim mvarOK As Boolean = True
        Dim mvarItemXmlArr(1) As String
        Dim mvarNextItem As New clsItem
        Dim I As Integer     'index of tag

        On Error GoTo Err_Handler

        ' Existing items are dropped first, so a load that fails partway leaves only the items
        ' parsed before the failure.
        MyBase.Clear()
        cHtml.ExtractXMLArray(XMLData, OpenGroupTag, CloseGroupTag, mvarNextItem.CloseTag, mvarItemXmlArr)

        For I = 0 To mvarItemXmlArr.Length - 1
            ' It's possible (presuambly) that an empty array element could be returned
            If InStr(1, mvarItemXmlArr(I), mvarNextItem.OpenTag, CompareMethod.Text) > 0 Then
                ' A fresh clsItem for each fragment; the one made at declaration only supplies the
                ' tag strings.
                mvarNextItem = New clsItem
                mvarNextItem.CreateFromXML(mvarItemXmlArr(I))

                ' Items created before Sub (<ITEM>) implemented so items may not have a sort order yet.
                If mvarNextItem.SortOrder = 0 Then
                    ' Falls back to the 1-based array position, so the fragment at I = 2 gets
                    ' SortOrder 3.
                    mvarNextItem.SortOrder = I + 1
                End If


                ' See above for AddItem function
                If Not AddItem(mvarNextItem) Then
                    ' Stops at the first refused item; items already added stay in the collection.
                    mvarOK = False
                    cLog.AddAction("Unable to add Item " & mvarNextItem.Title & " to project.", "", "")
                    Return mvarOK
                End If
            End If
        Next


        Erase mvarItemXmlArr
        Return mvarOK

Err_Handler:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Return False
    End Function

    Public Function WriteXML(ByRef SBP As System.Text.StringBuilder) As Boolean
        Dim mvarNextItem As clsItem
        Dim mvarOK As Boolean = True

        On Error GoTo Err_Handler

        SBP.AppendLine(vbTab & OpenGroupTag)


        For Each mvarNextItem In Me
            SBP.AppendLine(mvarNextItem.DataAsXML)
        Next


        SBP.AppendLine(vbTab & CloseGroupTag)
        Return mvarOK

Err_Handler:
        ' Resume Next continues after the failing statement, so the rest of the XML is still
        ' written but the result is False.
        mvarOK = False
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next
    End Function

    ' ******** Re-sort in logical order
    ' ******** Used after edit
    Public Sub Resort()

        Dim I As Integer
        Dim mvarItemA As clsItem
        Dim mvarItemB As clsItem
        Dim mvarOrderOK As Boolean

        ' Code to resort Items once modification/addition has taken place.

        Do
            ' Each pass compares neighbours at positions 1 to Count, and passes repeat until one
            ' makes no swap.
            mvarOrderOK = True

            For I = 1 To Me.Count() - 1
                mvarItemA = Me.ByIndex(I)
                mvarItemB = Me.ByIndex(I + 1)

                If mvarItemB.SortOrder < mvarItemA.SortOrder Then
                    mvarOrderOK = False

                    ' B is removed and reinserted at index I, A's position. For orders 3,1,2 the
                    ' first pass gives 1,3,2 then 1,2,3, and the second pass swaps nothing; equal
                    ' orders never swap.
                    Me.RemoveByID(mvarItemB.ID)

                    If Not Me.Inserted(mvarItemB, I) Then
                        ' A B that cannot be reinserted is re-added so it is not lost, and sorting
                        ' stops unfinished.
                        AddItem(mvarItemB)
                        cLog.AddAction("Error while sorting Items - could not put " & mvarItemB.Title & " back.", "", "")
                        Exit Sub
                    End If
                End If
            Next
        Loop Until mvarOrderOK = True

    End Sub


    ' ******************************** Load .xml file
    Public Function LoadDB(ByVal Filename As String) As Boolean
        Dim strXML As String = ""
        ' Recorded before reading, so it changes even when the read or parse fails.
        mvarCurrentFilename = Filename

        ' The text read, even none, is parsed; True only when both the read and the parse succeed.
        Dim mvarReadOK As Boolean = cFile.ReadTextAuto(Filename, strXML, True)
        Return Me.CreateFromXML(strXML) AndAlso mvarReadOK
    End Function

    ' ******************************** Save .xml file
    Public Function SaveDB(ByVal Filename As String) As Boolean
        Dim mvarSB As New Text.StringBuilder

        If Me.WriteXML(mvarSB) Then
            ' The filename and file are touched only after WriteXML succeeds; otherwise SaveDB
            ' returns its default False.
            mvarCurrentFilename = Filename
            SaveDB = cFile.WriteTextFile(Filename, mvarSB.ToString, True)

        End If
    End Function

End Class
