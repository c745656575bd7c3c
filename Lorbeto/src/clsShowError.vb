Namespace Lorbeto
''' <summary>
''' Builds one message line of the form "Error N - description" and passes it to frmShowError,
''' which adds " in Method of Type". Failures while building or showing the message go to the
''' logger and are not rethrown, so callers can use these methods inside their own Catch blocks.
''' </summary>
Public Class clsShowError
    Private cLog As Lorbeto.clsLog

    ''' <summary>
    ''' Every Catch in this class calls this logger, and each dialog form is given it too, so it
    ''' must not be Nothing.
    ''' </summary>
    Public Sub New(ByRef LoggingClass As Lorbeto.clsLog)
        cLog = LoggingClass
    End Sub

    'first group deal with ErrObject
#Region "Pass ErrObject"
    ''' <summary>
    ''' Shows an error dialog from an Errobject
    ''' </summary>
    ''' <param name="oErr">The Information object from the control dealing with the error</param>
    Public Sub ShowErrObj(ByVal oErr As ErrObject, ByVal Method As System.Reflection.MethodBase, Optional ByVal HelpPage As String = "index.htm")
        ShowErr(oErr, "", Method, HelpPage)
    End Sub

    ''' <summary>
    ''' Shows an error dialog from an Errobject
    ''' </summary>
    ''' <param name="oErr">The Information object from the control dealing with the error</param>
    ''' <param name="ExtraDesc">Extra context information for the error</param>
    Public Sub ShowErrObj(ByVal oErr As ErrObject, ByVal ExtraDesc As String, ByVal Method As System.Reflection.MethodBase)
        ' The empty help page is turned into index.htm by the string overload.
        ShowErr(oErr, ExtraDesc, Method, "")
    End Sub

#End Region

#Region "pass Exception"

    ''' <summary>
    ''' Shows an error dialog from and Exception object
    ''' </summary>
    ''' <param name="Ex1">The Exception object given to the catch statement</param>
    ''' <param name="HelpPage">The help page in case the user want more information - if not given, defaults to the index.htm page.
    ''' It should include an extention and optionally a branch separated by &quot;;&quot; - e.g. <c>getting_started.htm[;#branches]</c></param>
    Public Sub ShowErr(ByVal Ex1 As Exception, ByVal Method As System.Reflection.MethodBase, Optional ByVal HelpPage As String = "")
        Try
            ' Exceptions carry no VB error number, so this path always reports Error 0.
            Dim iNumber As Long = 0
            Dim sDesc As String = Ex1.Message
            ' For example, a method LoadData declared in frmMain gives "Error 0 - <message> in
            ' LoadData of frmMain" in the dialog. A Nothing Method throws there, so the error ends
            ' up in the log and no dialog is shown.
            Dim sError As String = "Error " & iNumber & " - " & sDesc
            ShowErr(sError, Method, HelpPage)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Main error dialog routine which builds the error message from an ErrObject.
    ''' </summary>
    ''' <param name="oErr">The Information object from the control dealing with the error</param>
    ''' <param name="ExtraDesc">Extra context information for the error</param>
    ''' <param name="HelpPage">The help page in case the user want more information - if not given, defaults to the index.htm page.
    ''' It should include an extension and optionally a branch separated by &quot;;&quot; - e.g. <c>getting_started.htm[;#branches]</c></param>
    Public Sub ShowErr(ByVal oErr As ErrObject, ByVal ExtraDesc As String, ByVal Method As System.Reflection.MethodBase, ByVal HelpPage As String)
        Try
            Dim iNumber As Long = oErr.Number
            Dim sDesc As String = oErr.Description
            If ExtraDesc <> "" Then sDesc = sDesc & ": " & ExtraDesc

            Dim sError As String = "Error " & iNumber & " - " & sDesc

            ShowErr(sError, Method, HelpPage)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

    ''' <summary>
    ''' Loads and shows the error message form.
    ''' </summary>
    ''' <param name="ErrorMessage">Custom error message to show</param>
    ''' <param name="Method">Calling method</param>
    ''' <param name="HelpPage">The help page in case the user want more information - if not given, defaults to the index.htm page.
    ''' It should include an extension and optionally a branch separated by &quot;;&quot; - e.g. <c>getting_started.htm[;#branches]</c></param>
    Public Sub ShowErr(ByVal ErrorMessage As String, ByVal Method As Reflection.MethodBase, HelpPage As String)
        Try
            ' Nothing and the empty string both fall back to index.htm.
            If HelpPage Is Nothing Then HelpPage = ""
            If HelpPage = "" Then HelpPage = "index.htm"
            ' A new form is made for every error, and it shares this class's logger.
            Dim p As New frmShowError(cLog)
            p.ShowError(ErrorMessage, Method, HelpPage)
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Sub

End Class
End Namespace
