' Adds a Rhino command that offers four object-note actions as command-line options. For most
' choices it passes control to another Rhino command, but for the delete option it removes the
' note data from picked objects itself. The generated VBScript builds the option labels from a
' shared suffix and matches the answer against the same array, so a label and its branch cannot
' drift apart.
Imports RMA.Rhino

Public Class TheObjectNoteToolsCommand
    Inherits RMA.Rhino.MRhinoScriptCommand

    Public Sub New()
        'do nothing
    End Sub

    Public Overrides Function CommandUUID() As Guid
        Return New Guid("{8C358BC6-4F87-42b4-AF38-92F878FB6A84}")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "ObjectNoteTools"
    End Function

    Public Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As _
        RMA.Rhino.IRhinoCommand.result

        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()

        Dim script As String
        script = "! -_RunScript (" & vbCrLf
        script = script & "Option Explicit" & vbCrLf
        script = script & "Call Main()" & vbCrLf
        script = script & "Sub Main()" & vbCrLf
        ' arrOptions(3) declares four slots, indices 0 to 3.
        script = script & vbTab & "Dim arrOptions(3), strResult, strAdditionalText" & vbCrLf
        script = script & vbTab & "strAdditionalText = ""ObjectNote""" & vbCrLf
        ' Each label is a verb plus the suffix; for example, Set plus ObjectNote gives
        ' SetObjectNote.
        script = script & vbTab & "arrOptions(0) = ""Set"" & strAdditionalText" & vbCrLf
        script = script & vbTab & "arrOptions(1) = ""Match"" & strAdditionalText" & vbCrLf
        script = script & vbTab & "arrOptions(2) = ""SelectObjectsWithNo"" & strAdditionalText" & vbCrLf
        script = script & vbTab & "arrOptions(3) = ""Delete"" & strAdditionalText" & vbCrLf
        script = script & vbTab & "'arrOptions(3) = ""Select"" & strAdditionalText" & vbCrLf
        ' Passing the array shows the labels as clickable options, and Escape returns Null, which
        ' skips the Select Case.
        script = script & vbTab & "strResult = Rhino.GetString(""Pick a Object Note tool "",,arrOptions)" & vbCrLf
        script = script & vbTab & "If Not IsNull(strResult) Then" & vbCrLf
        script = script & vbTab & vbTab & "Select Case strResult" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case arrOptions(0)" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "Rhino.Command ""_SetObjectNote""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case arrOptions(1)" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "Rhino.Command ""_MatchObjectNote""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case arrOptions(2)" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "Rhino.Command ""_SelObjectsWithNoObjectNote""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case arrOptions(3)" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Dim arrObjects, strObject" & vbCrLf
        ' The filter 60 is the sum 4+8+16+32.
        script = script & vbTab & "arrObjects = Rhino.GetObjects(""Select objects to delete data from"",60,,True,True)" & vbCrLf
        script = script & vbTab & "If IsArray(arrObjects) Then" & vbCrLf
        ' Redraw is turned off so the viewports do not refresh once per object during the loop.
        script = script & vbTab & "Rhino.EnableRedraw(vbFalse)" & vbCrLf
        script = script & vbTab & vbTab & "For Each strObject In arrObjects" & vbCrLf
        ' This removes the same ObjectNote key that SelObjectsWithNoObjectNote tests, so objects
        ' cleared here are found by that command.
        script = script & vbTab & vbTab & "Rhino.DeleteObjectData strObject, ""ObjectProperties"", ""ObjectNote""" & vbCrLf
        script = script & vbTab & vbTab & "Next" & vbCrLf
        script = script & "        Rhino.Print ""Object Note data removed from objects.""" & vbCrLf
        script = script & vbTab & "End If" & vbCrLf
        ' Despite the indentation, this line still belongs to the Delete case after End If, so
        ' redraw is turned back on whether or not anything was picked.
        script = script & vbTab & "Rhino.EnableRedraw(vbtrue)" & vbCrLf
        script = script & vbTab & vbTab & "End Select" & vbCrLf
        script = script & vbTab & "End If" & vbCrLf
        script = script & "End Sub" & vbCrLf
        script = script & ")"

        RMA.Rhino.RhUtil.RhinoApp().RunScript(script, 0)

        Return RMA.Rhino.IRhinoCommand.result.success
    End Function

End Class
