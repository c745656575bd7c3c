Imports SjXml
Imports LorreNex.clsShared

Public Class clsItem
    Inherits clsBase
    ''' <summary>
    ''' clsItems.AddItem sets this only when the collection accepts the item.
    ''' </summary>
    Public AddedToProject As Boolean
    
    Public Const ObjectName As String = "Item"

    ''' <summary>
    ''' The tags are built from ObjectName in upper case, giving "&lt;ITEM&gt;" and "&lt;/ITEM&gt;".
    ''' </summary>
    Private XMLOPENTAG As String = "<" & ObjectName.ToUpper & ">"
    Private XMLCLOSETAG As String = "</" & ObjectName.ToUpper & ">"

    Public Left As Integer
    Public Top As Integer
    Public mvarHeight As Integer
    Public Width As Integer

    ' This is the height of the item when it's expanded, kept while it is collapsed (mvarHeight 50
    ' or less); DataAsXML saves it for a collapsed item.
    Private mvarFullHeight As Integer

    ' ******** An easier way to remember these publically
    Public ReadOnly Property OpenTag() As String
        Get
            OpenTag = XMLOPENTAG
        End Get
    End Property

    Public ReadOnly Property CloseTag() As String
        Get
            CloseTag = XMLCLOSETAG
        End Get
    End Property

    Public ReadOnly Property FullHeight() As Integer
        Get
            Return mvarFullHeight
        End Get
    End Property

    Public Overloads Property Height() As Integer
        Get
            Return mvarHeight
        End Get


        Set(ByVal Value As Integer)
            ' Going from above 50 to 50 or less keeps the old height as the full height. For
            ' example, 200 set to 30 keeps 200, and a later 20 still keeps 200.
            If Value <= 50 And mvarHeight > 50 Then
                ' Save the old height
                mvarFullHeight = mvarHeight
            End If
            mvarHeight = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns an empty string if anything fails, and the error is logged.
    ''' </summary>
    Public Function DataAsXML() As String
        Dim str As String = ""
        Try
            Dim sb As New System.Text.StringBuilder()

            sb.AppendLine(vbTab & OpenTag)
            sb.Append(MyBase.BaseDataAsXML)

            sb.Append(vbTab & cHtml.EncloseInt(Me.Left, "<LEFT>", "</LEFT>"))
            sb.Append(vbTab & cHtml.EncloseInt(Me.Top, "<TOP>", "</TOP>"))
            ' HEIGHT is the expanded height: the current Height, or FullHeight when collapsed.
            sb.Append(vbTab & cHtml.EncloseInt(If(Me.Height > 50, Me.Height, Me.FullHeight), "<HEIGHT>", "</HEIGHT>"))
            sb.Append(vbTab & cHtml.EncloseInt(Me.Width, "<WIDTH>", "</WIDTH>"))

            sb.AppendLine(vbTab & CloseTag)
            str = sb.ToString

        Catch ex As Exception
            ' Leave str empty and send message to log
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)

        End Try
        Return str
    End Function

    Public Shadows Function CreateFromXML(ByVal XMLData As String) As Boolean
        Dim mvarOK As Boolean = False

        Try
            ' Only the base data is cleared here. Left, Top, Height and Width are overwritten
            ' below.
            Me.Clear()

            ' The result reflects only the base parse. The position fields change it only by
            ' throwing.
            mvarOK = MyBase.BaseCreateFromXML(XMLData)

            Me.Left = cHtml.ExtractInt(XMLData, "<LEFT>", "</LEFT>")
            Me.Top = cHtml.ExtractInt(XMLData, "<TOP>", "</TOP>")
            ' This goes through the Height setter, so the full-height rule above applies while
            ' loading.
            Me.Height = cHtml.ExtractInt(XMLData, "<HEIGHT>", "</HEIGHT>")
            Me.Width = cHtml.ExtractInt(XMLData, "<WIDTH>", "</WIDTH>")

        Catch ex As Exception
            ' Leave mvarOK = False
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
        Return mvarOK
    End Function

    Public Sub Clear()
        MyBase.BaseClear()
    End Sub

End Class
