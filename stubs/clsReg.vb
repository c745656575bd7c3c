' STAND-IN, NOT THE REAL REGISTRATION CHECK: the algorithm that tells a valid serial from another
' is not in this code base and is not to be invented. This stand-in refuses every name and serial,
' so a program stays unregistered. It is compiled into LorreNex, where clsShared makes it.
Imports Lorbeto

Public Class clsReg
    Private cLog As clsLog

    Public Sub New(ByRef LoggingClass As clsLog)
        cLog = LoggingClass
    End Sub

    ''' <summary>
    ''' Always False: no name and serial pass this stand-in.
    ''' </summary>
    Public Function PassedReg(ByVal ShortCode As String, ByVal RegName As String, ByVal RegSerial As String) As Boolean
        cLog.AddAction("Registration check for " & ShortCode & " refused by the stand-in", "", "")
        Return False
    End Function
End Class
