Imports RMA.Rhino

''' <summary>
''' Command that exports the picked objects to a temporary .3dm file and then opens that file
''' through _Run.
''' </summary>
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
        script = "! -_RunScript (" & ChrW(13) & ChrW(10)
        script = script & "Option Explicit" & ChrW(13) & ChrW(10)
        script = script & "OpenObjectsInNewWorkspace" & ChrW(13) & ChrW(10)
        script = script & "Sub OpenObjectsInNewWorkspace" & ChrW(13) & ChrW(10)
        script = script & vbTab & "Dim arrObjects, strFilePath" & ChrW(13) & ChrW(10)
        script = script & vbTab & "" & ChrW(13) & ChrW(10)
        script = script & vbTab & "" & ChrW(13) & ChrW(10)
        ' Filter 0 accepts any type. The last True leaves the picks selected, which export needs
        ' because it writes the selected objects.
        script = script & vbTab & "arrObjects = Rhino.GetObjects(""Pick objects to open in a new workspace"", 0, True, True, True)" & ChrW(13) & ChrW(10)
        script = script & vbTab & "If IsArray(arrObjects) Then" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & "Dim objFSO" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & "Set objFso = CreateObject(""Scripting.FileSystemObject"")" & ChrW(13) & ChrW(10)
        ' Special folder 2 is the temporary folder. Every run writes the same file name, so each
        ' export replaces the one before.
        script = script & vbTab & vbTab & "strFilePath = objFso.GetSpecialFolder(2) + ""\tempfile.3dm""" & ChrW(13) & ChrW(10)
        ' The dashed export runs without its dialog, and the quotes keep a path with spaces whole.
        ' Export has to finish before the file is opened below.
        script = script & vbTab & vbTab & "Rhino.Command ""_-export "" & CHR(34) & strFilePath & CHR(34)" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & "Rhino.Command ""_run "" & CHR(34) & strFilePath & CHR(34)" & ChrW(13) & ChrW(10)
        script = script & vbTab & "End If" & ChrW(13) & ChrW(10)
        script = script & "End Sub" & ChrW(13) & ChrW(10)
        script = script & ")"

        RMA.Rhino.RhUtil.RhinoApp().RunScript(script, 0)

        Return RMA.Rhino.IRhinoCommand.result.success
    End Function

End Class
