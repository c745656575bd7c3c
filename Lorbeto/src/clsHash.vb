' Declares the clsHash class in the Lorbeto namespace, which has no members.
Imports System.IO.Ports
Namespace Lorbeto
Public Class clsHash

End Class
End Namespace
