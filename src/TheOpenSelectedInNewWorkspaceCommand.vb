' Adds a Rhino command that writes the picked objects to a fixed .3dm file in the temporary folder
' and then passes that file to _Run. The export has to come before _Run, because _Run is given the
' path that the export has just written.
Imports RMA.Rhino

Public Class TheOpenSelectedInNewWorkspaceCommand
    Inherits RMA.Rhino.MRhinoScriptCommand

    Public Sub New()
        'do nothing
    End Sub

    Public Overrides Function CommandUUID() As Guid
        Return New Guid("{487486D4-1A99-4bc5-9590-23CDABE26DE3}")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "OpenSelectedInNewWorkspace"
    End Function

    Public Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As _
        RMA.Rhino.IRhinoCommand.result

        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()

        Dim script As String
        script = "! -_RunScript (" & vbCrLf
        script = script & "Option Explicit" & vbCrLf
        script = script & "OpenObjectsInNewWorkspace" & vbCrLf
        script = script & "Sub OpenObjectsInNewWorkspace" & vbCrLf
        script = script & vbTab & "Dim arrObjects, strFilePath" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        ' Filter 0 accepts any object type, and the final True leaves the picked objects selected,
        ' which is what _-Export writes out.
        script = script & vbTab & "arrObjects = Rhino.GetObjects(""Pick objects to open in a new workspace"", 0, True, True, True)" & vbCrLf
        script = script & vbTab & "If IsArray(arrObjects) Then" & vbCrLf
        script = script & vbTab & vbTab & "Dim objFSO" & vbCrLf
        script = script & vbTab & vbTab & "Set objFso = CreateObject(""Scripting.FileSystemObject"")" & vbCrLf
        ' GetSpecialFolder(2) is the Scripting runtime's temporary folder, and the file name is
        ' constant, so every run uses the same path.
        script = script & vbTab & vbTab & "strFilePath = objFso.GetSpecialFolder(2) + ""\tempfile.3dm""" & vbCrLf
        ' Chr(34) quoting keeps a temporary path with spaces in one piece for both commands.
        script = script & vbTab & vbTab & "Rhino.Command ""_-export "" & CHR(34) & strFilePath & CHR(34)" & vbCrLf
        script = script & vbTab & vbTab & "Rhino.Command ""_run "" & CHR(34) & strFilePath & CHR(34)" & vbCrLf
        script = script & vbTab & "End If" & vbCrLf
        script = script & "End Sub" & vbCrLf
        script = script & ")"

        RMA.Rhino.RhUtil.RhinoApp().RunScript(script, 0)

        Return RMA.Rhino.IRhinoCommand.result.success
    End Function

End Class
