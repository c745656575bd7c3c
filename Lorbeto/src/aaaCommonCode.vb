' Declares an empty public class, aaaCommonCode, with no members.
Namespace Lorbeto
Public Class aaaCommonCode
End Class
End Namespace
