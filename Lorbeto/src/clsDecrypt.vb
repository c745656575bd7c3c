Imports SJXmlP
Imports System.Reflection
Imports System.Text
Imports Lorbeto

Namespace Lorbeto
Public Class clsDecrypt
    Private cHtml As clsHtml
    Private cLog As clsLog

    Public Sub New(ByRef LoggingClass As clsLog)
        cLog = LoggingClass
        cHtml = New clsHtml(cLog)
    End Sub

    'Parameters refer to a DB call which may return Unicoded Strings or ASCII strings
    Public Function DecryptWithUnwrap(Ascii As Boolean, EncodedString As String) As String
        If Ascii Then
            Return DecryptVB6(SafeUnWrap(EncodedString))
        Else
            Return DecryptW(SafeUnWrapW(EncodedString))
        End If
    End Function

    Public Function DecryptWithUnwrap(EncodedString As String) As String
        Return DecryptVB6(SafeUnWrap(EncodedString))
    End Function

    Public Function DecryptWithUnwrapW(EncodedString As String) As String
        If EncodedString = "" Then
            Return ""
        Else
            Return DecryptW(SafeUnWrapW(EncodedString))
        End If
    End Function

    Public Function DecryptVB6(StringToDecrypt As String) As String
        Dim intScan As Integer
        Dim sbDecrypted As New StringBuilder
        Dim strDecrypt As String
        Dim strUnescaped As String
        Dim strTemp As String

        strDecrypt = ""
        If System.Text.Encoding.Default.IsSingleByte = False Then
            'Convert from the VB6 format DBCS to VB.NET unicode
            StringToDecrypt = StrConv(StringToDecrypt, VbStrConv.None, 3081)
        End If

        If Len(StringToDecrypt) > 0 Then
            'First check that the datastream is not plaintext
            If Asc(Left$(StringToDecrypt, 1)) > 128 Then
                For intScan = 1 To Len(StringToDecrypt)
                    strTemp = Mid$(StringToDecrypt, intScan, 1)
                    If Asc(strTemp) > 100 Then
                        sbDecrypted.Append(Chr(Asc(strTemp) - 100))
                    Else
                        sbDecrypted.Append(Chr(Asc(strTemp)))
                    End If
                Next

                strDecrypt = sbDecrypted.ToString
            Else
                strDecrypt = StringToDecrypt
            End If
        End If

        strUnescaped = strDecrypt
        cHtml.HTMLToChar(strDecrypt)

        If Trim(strDecrypt) = "" Then
            Return strUnescaped
        Else
            Return strDecrypt
        End If
    End Function

    Public Function DecryptW(StringToDecrypt As String) As String
        'Decrypt from Unicode


        Dim sbDecrypted As New StringBuilder
        Dim intASCII As Integer
        Dim chrDecrypt As Char
        For intScan As Integer = 1 To StringToDecrypt.Length Step 5
            intASCII = CInt(StringToDecrypt.Substring(intScan - 1, 5))
            'Assume ChrW will return nothing for unrecognised values
            'could throw a different error if that is not so
            Try
                chrDecrypt = ChrW(intASCII)
            Catch ex As Exception

            End Try
            sbDecrypted.Append(chrDecrypt)
        Next

        Dim strDecrypt = sbDecrypted.ToString
        Dim strForDebug = strDecrypt

        'Convert any escaped characters back
        cHtml.HTMLToChar(strDecrypt)

        If Trim(strDecrypt) = "" Then
            Return strForDebug
        Else
            Return strDecrypt
        End If

    End Function

    Private Function SafeUnWrap(SafeWrappedString As String) As String
        Dim intASCII As Integer
        Dim strASCII As String
        Dim intWCPos, intWCLength As Integer

        SafeUnWrap = ""

        Try
            While InStr(SafeWrappedString, "<") > 0
                intWCPos = InStr(SafeWrappedString, "<")
                intWCLength = InStr(SafeWrappedString, ">")
                If intWCLength > 0 Then
                    strASCII = Mid(SafeWrappedString, intWCPos + 1, intWCLength - intWCPos - 1)
                    intASCII = CInt(strASCII)
                    SafeUnWrap = SafeUnWrap & Chr(intASCII)
                    SafeWrappedString = Mid(SafeWrappedString, intWCLength + 1)
                Else
                    Exit While
                End If
            End While
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try
    End Function

    Private Function SafeUnWrapW(SafeWrappedString As String) As String
        Dim intWcode As Integer
        Dim strWcode As String = ""
        Dim chrScan As Char
        Dim sbUnwrapped As New StringBuilder
        SafeUnWrapW = ""

        Try
            For intScan As Integer = 1 To SafeWrappedString.Length
                chrScan = SafeWrappedString.Substring(intScan - 1, 1) 'Could have streamlined with a position pointer similar to the previous function
                If chrScan <> "<" And chrScan <> ">" Then
                    strWcode = strWcode & chrScan
                Else
                    If strWcode <> "" Then
                        sbUnwrapped.Append(ChrW(strWcode))
                    End If
                    'unless the WrappedString is invalid, there should be only one pair
                    strWcode = ""
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod())
        End Try

        SafeUnWrapW = sbUnwrapped.ToString
    End Function

    Public Function Unobfuscate(MangledString As String) As String
        Dim S As String, J As Integer, I As Integer
        Const gIntPercentage As Integer = 50

        S = ""
        I = Asc(Left(MangledString, 1)) - gIntPercentage
        For J = I To Len(MangledString) Step I
            S = S & Mid(MangledString, J, 1)
        Next J
        Unobfuscate = S
    End Function


End Class
End Namespace
