''' <summary>
''' Holds program-wide shared state: opening and closing tag strings for single items and item
''' groups, path and file strings that stay empty until assigned, one shared clsItems collection,
''' and registration fields that start unregistered.
''' </summary>
Public Module modGlobals

    Public Const OpenTag = "<ITEM>"
    Public Const CloseTag = "</ITEM>"
    Public Const OpenGroup = "<ITEMS>"
    Public Const CloseGroup = "</ITEMS>"

    Public SETTINGS_FILE As String = ""
    Public DATAPATH As String = ""
    Public DATA_FILE As String = ""

    Public cNotes As New clsItems


    Public RegName As String = ""
    Public RegSerial As String = ""
    Public Registered As Boolean = False


End Module
