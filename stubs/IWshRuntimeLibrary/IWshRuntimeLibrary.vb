' Stand-in for the Windows Script Host (IWshRuntimeLibrary over COM), which cannot be had here.
' It holds only the members Auto TaskKill calls. A shortcut is saved as plain text lines
' (Name=Value) that can be read back and run.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace IWshRuntimeLibrary
    <CoClass(GetType(WshShellClass))>
    Public Interface WshShell
        Function SpecialFolders(name As String) As Object
        Function CreateShortcut(path As String) As Object
    End Interface

    Public Class WshShellClass
        Implements WshShell

        Public Function SpecialFolders(name As String) As Object Implements WshShell.SpecialFolders
            Return Environment.GetFolderPath(CType([Enum].Parse(GetType(Environment.SpecialFolder), name), Environment.SpecialFolder))
        End Function

        Public Function CreateShortcut(path As String) As Object Implements WshShell.CreateShortcut
            Return New WshShortcut(path)
        End Function
    End Class

    Public Interface IWshShortcut
        Property TargetPath As String
        Property Arguments As String
        Property WindowStyle As Integer
        Property IconLocation As String
        Sub Save()
    End Interface

    Friend Class WshShortcut
        Implements IWshShortcut
        Private ReadOnly FullName As String

        Public Sub New(path As String)
            FullName = path
        End Sub

        Public Property TargetPath As String Implements IWshShortcut.TargetPath
        Public Property Arguments As String Implements IWshShortcut.Arguments
        Public Property WindowStyle As Integer Implements IWshShortcut.WindowStyle
        Public Property IconLocation As String Implements IWshShortcut.IconLocation

        Public Sub Save() Implements IWshShortcut.Save
            File.WriteAllLines(FullName, {"TargetPath=" & TargetPath, "Arguments=" & Arguments,
                                          "WindowStyle=" & WindowStyle, "IconLocation=" & IconLocation})
        End Sub
    End Class
End Namespace
