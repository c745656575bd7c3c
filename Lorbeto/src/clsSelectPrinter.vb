Imports System.Drawing.Printing

Namespace Lorbeto
Public Class clsSelectPrinter



End Class
End Namespace
