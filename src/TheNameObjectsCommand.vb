' Adds a Rhino command that goes through the picked objects one at a time, highlighting each one
' and asking for a name prefilled with its current name. The VBScript text defines a NameMany sub
' and then calls it, and the whole string runs through Rhino's RunScript after the LoadLibraries
' call. An empty answer or a cancel stops the loop at that object.
Imports RMA.Rhino

Public Class TheNameObjectsCommand
    Inherits RMA.Rhino.MRhinoScriptCommand

    Public Sub New()
        'do nothing
    End Sub

    Public Overrides Function CommandUUID() As Guid
        Return New Guid("{B8F29033-8DE0-43d5-A90D-66D32B4CBE17}")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "NameObjects"
    End Function

    Public Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As _
        RMA.Rhino.IRhinoCommand.result

        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()

        Dim script As String
        script = "! -_RunScript (" & vbCrLf
        script = script & "Option Explicit" & vbCrLf
        script = script & "Sub NameMany()" & vbCrLf
        script = script & vbTab & "Rhino.Print ""V1.0 - Plugin created by Sam Example - www.tools.example""" & vbCrLf
        script = script & vbTab & vbTab & "" & vbCrLf
        script = script & vbTab & "Dim arrObjects, Name, OldName, strObject" & vbCrLf
        ' The type filter sums 1+4+8+16+32+4096; the omitted group argument takes its default, and
        ' preselected objects are accepted.
        script = script & vbTab & "arrObjects = Rhino.GetObjects(""Select objects to rename"", 1 + 4 + 8 + 16 + 32 + 4096,, True)" & vbCrLf
        ' The selection is cleared after the pick so that, inside the loop, only the object
        ' currently being named is highlighted.
        script = script & vbTab & "Rhino.UnselectAllObjects()" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        script = script & vbTab & "If IsArray(arrObjects) Then" & vbCrLf
        script = script & vbTab & vbTab & "For Each strObject In arrObjects" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Rhino.SelectObject(strObject)" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "OldName = Rhino.ObjectName(strObject)" & vbCrLf
        ' ObjectName gives Null for an unnamed object, and replacing that with an empty string
        ' keeps the text box's default blank.
        script = script & vbTab & vbTab & vbTab & "If IsNull(OldName) Then" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "OldName = """"" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "End If" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Name = Rhino.StringBox(""Name to assign"", OldName, ""Name Objects"")" & vbCrLf
        ' A cancelled box returns Null, and Null <> "" yields Null, which If treats as false, so
        ' cancelling and entering nothing both take the Else branch.
        script = script & vbTab & vbTab & vbTab & "If Name <> """" Then" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "Rhino.ObjectName strObject, Name" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Else" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "Rhino.UnselectObject strObject" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "Rhino.Print ""Naming cancelled.""" & vbCrLf
        ' Objects earlier in the list keep the names they were already given, and the later ones
        ' are left untouched.
        script = script & vbTab & vbTab & vbTab & vbTab & "Exit Sub" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "End If" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Rhino.UnselectObject(strObject)" & vbCrLf
        script = script & vbTab & vbTab & "Next" & vbCrLf
        script = script & vbTab & vbTab & "" & vbCrLf
        script = script & vbTab & "Else " & vbCrLf
        script = script & vbTab & vbTab & "Rhino.Print ""nothing selected""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "" & vbCrLf
        script = script & vbTab & "End If" & vbCrLf
        script = script & "End Sub" & vbCrLf
        ' The sub runs only because of this call after its definition.
        script = script & "NameMany" & vbCrLf
        script = script & ")"

        RMA.Rhino.RhUtil.RhinoApp().RunScript(script, 0)

        Return RMA.Rhino.IRhinoCommand.result.success
    End Function

End Class
