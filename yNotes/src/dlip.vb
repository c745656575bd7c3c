' Declares the module dlip, which has no members.
Imports System.IO.FileStream

Public Module dlip

End Module
