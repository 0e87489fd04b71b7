' Adds a Rhino command that selects every normal object whose data has no ObjectNote entry, and
' prints a message when there are none. The generated VBScript first unselects those objects. It
' then tests each one with GetObjectData and selects it when the lookup gives Null, using a flag
' to record whether anything was selected.
Imports RMA.Rhino

Public Class TheSelObjectsWithNoObjectNoteCommand
    Inherits RMA.Rhino.MRhinoScriptCommand

    Public Sub New()
        'do nothing
    End Sub

    Public Overrides Function CommandUUID() As Guid
        Return New Guid("{5E42A660-9339-47f6-9C7B-D3E947732163}")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "SelObjectsWithNoObjectNote"
    End Function

    Public Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As _
        RMA.Rhino.IRhinoCommand.result

        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()

        Dim script As String
        script = "! -_RunScript (" & vbCrLf
        script = script & "Option Explicit" & vbCrLf
        script = script & "Call Main()" & vbCrLf
        script = script & "Sub Main()" & vbCrLf
        script = script & vbTab & "Rhino.Print ""Plugin created by Sam Example - www.tools.example""" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        script = script & vbTab & "Dim arrObjects, strToCheck, strObject, Tester" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        ' Redraw stays off for the whole run and is restored at the end in both branches.
        script = script & vbTab & "Rhino.EnableRedraw(vbFalse)" & vbCrLf
        script = script & vbTab & "Tester = False" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        ' Any result other than an array, such as from an empty document, goes to the Else branch
        ' with the same message as when nothing matches.
        script = script & vbTab & "arrObjects = Rhino.NormalObjects" & vbCrLf
        script = script & vbTab & "If IsArray(arrObjects) Then" & vbCrLf
        script = script & vbTab & vbTab & "" & vbCrLf
        ' Unselecting first makes the final selection exactly the objects without a note; with
        ' three objects of which one has a note, two end up selected.
        script = script & vbTab & vbTab & "Rhino.UnselectObjects arrObjects" & vbCrLf
        script = script & vbTab & vbTab & "" & vbCrLf
        script = script & vbTab & vbTab & "" & vbCrLf
        script = script & vbTab & vbTab & "For Each strObject In arrObjects" & vbCrLf
        script = script & vbTab & vbTab & "" & vbCrLf
        ' This is the key that the delete option in ObjectNoteTools removes, so objects cleared
        ' there are found here.
        script = script & vbTab & vbTab & vbTab & "strToCheck = Rhino.GetObjectData (strObject, ""ObjectProperties"", ""ObjectNote"")" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "'strName = Rhino.ObjectName (strObject)" & vbCrLf
        script = script & vbTab & vbTab & "" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "If IsNull(strToCheck) Then" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "Rhino.SelectObject (strObject)" & vbCrLf
        ' Tester becomes True at the first match and never changes back, so the message below
        ' appears only when no object qualified.
        script = script & vbTab & vbTab & vbTab & vbTab & "Tester = True" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "End If" & vbCrLf
        script = script & vbTab & vbTab & "" & vbCrLf
        script = script & vbTab & vbTab & "Next" & vbCrLf
        script = script & vbTab & vbTab & "" & vbCrLf
        script = script & vbTab & vbTab & "If Tester = False Then" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Rhino.Print ""there are no results""" & vbCrLf
        script = script & vbTab & vbTab & "End If" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "" & vbCrLf
        script = script & vbTab & "Else" & vbCrLf
        script = script & vbTab & vbTab & "Rhino.Print ""there are no results""" & vbCrLf
        script = script & vbTab & "End If" & vbCrLf
        script = script & vbTab & "Rhino.EnableRedraw(vbtrue)" & vbCrLf
        script = script & "End Sub" & vbCrLf
        script = script & ")"

        RMA.Rhino.RhUtil.RhinoApp().RunScript(script, 0)

        Return RMA.Rhino.IRhinoCommand.result.success
    End Function

End Class
