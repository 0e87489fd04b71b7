' Adds a Rhino command that asks for a .3dm file and passes its path to Rhino's _Run command, by
' running a short generated VBScript through RunScript after the LoadLibraries call.
Imports RMA.Rhino

Public Class TheOpen3dmFileInNewWorkspaceCommand
    Inherits RMA.Rhino.MRhinoScriptCommand

    Public Sub New()
        'do nothing
    End Sub

    Public Overrides Function CommandUUID() As Guid
        Return New Guid("{14FF0C27-2A1C-44c7-B92C-92B312593273}")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "Open3dmFileInNewWorkspace"
    End Function

    Public Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As _
        RMA.Rhino.IRhinoCommand.result

        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()

        Dim script As String
        script = "! -_RunScript (" & vbCrLf
        script = script & "Option Explicit" & vbCrLf
        script = script & "OpenFileInNewWindow" & vbCrLf
        script = script & "Sub OpenFileInNewWindow" & vbCrLf
        script = script & vbTab & "Dim strFilename" & vbCrLf
        ' The filter string gives the dialog its .3dm pattern, and cancelling returns Null, so the
        ' script ends without running anything.
        script = script & vbTab & "strFilename = Rhino.OpenFileName(""Open"", ""Rhino 4 Files (*.3DM)|*.3DM||"")" & vbCrLf
        script = script & vbTab & "If Not IsNull(strFilename) Then" & vbCrLf
        ' Chr(34) wraps the path in double quotes so that a path containing spaces reaches _Run as
        ' one argument.
        script = script & vbTab & vbTab & "Rhino.Command ""_Run "" & CHR(34) & strFilename & CHR(34)" & vbCrLf
        script = script & vbTab & "End If" & vbCrLf
        script = script & "End Sub" & vbCrLf
        script = script & ")"

        RMA.Rhino.RhUtil.RhinoApp().RunScript(script, 0)

        Return RMA.Rhino.IRhinoCommand.result.success
    End Function

End Class
