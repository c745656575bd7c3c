' Declares clsMain, an empty class deriving from System.ComponentModel.Component.
Namespace Lorbeto
Public Class clsMain
    Inherits System.ComponentModel.Component
End Class
End Namespace
