' Switches menu entries on or off: the drop-down items under a ToolStripMenuItem, or the top-level
' items of a ContextMenuStrip. Each routine walks its collection and changes only
' ToolStripMenuItem entries, so separators and other kinds stay as they are. A failure on one item
' is swallowed so the rest still change. It then calls Application.DoEvents so the new state is
' painted before the caller goes on. Errors outside the per-item step go to the clsLog passed to
' the constructor.
Option Strict Off
Option Explicit On

Imports System.Web
Imports System.Reflection

Namespace Lorbeto

Public Class clsMenuSubs

    Private cLog As clsLog

    Public Sub New(ByRef LoggingClass As clsLog)
        cLog = LoggingClass
    End Sub

    Public Sub DisableDropdownItems(ByRef Menu As ToolStripMenuItem)
        Try
            For Each item In Menu.DropDownItems
                Try
                    ' The loop variable is an Object, so this late-bound call needs Option Strict
                    ' Off; nested submenus are not visited.
                    If TypeOf item Is ToolStripMenuItem Then item.enabled = False
                Catch ex As Exception

                End Try
            Next
            Application.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    Public Sub EnableDropdownItems(ByRef Menu As ToolStripMenuItem)
        Try
            For Each item In Menu.DropDownItems
                Try
                    If TypeOf item Is ToolStripMenuItem Then item.enabled = True
                Catch ex As Exception

                End Try
            Next
            Application.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

    Public Sub DisableDropdownItems(ByRef Menu As ContextMenuStrip)
        Try
            For Each item In Menu.Items
                Try
                    If TypeOf item Is ToolStripMenuItem Then item.enabled = False
                Catch ex As Exception

                End Try
            Next
            Application.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    Public Sub EnableDropdownItems(ByRef Menu As ContextMenuStrip)
        Try
            For Each item In Menu.Items
                Try
                    If TypeOf item Is ToolStripMenuItem Then item.enabled = True
                Catch ex As Exception

                End Try
            Next
            Application.DoEvents()
        Catch ex As Exception
            cLog.AddAction(ex, MethodInfo.GetCurrentMethod)
        End Try
    End Sub

End Class

End Namespace
