' Adds a Rhino command that gathers five render-material actions under one prompt. Four of them
' pass control to other Rhino commands by name, and the delete option removes the material data
' from picked objects itself. As in ObjectNoteTools, the option labels share a suffix, here
' RealMaterial, and the Select Case compares the answer against the same array elements.
Imports RMA.Rhino

Public Class TheRealMaterialToolsCommand
    Inherits RMA.Rhino.MRhinoScriptCommand

    Public Sub New()
        'do nothing
    End Sub

    Public Overrides Function CommandUUID() As Guid
        Return New Guid("{B5108916-2944-4dc9-9BE7-6FC2E3B9B1FB}")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "RealMaterialTools"
    End Function

    Public Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As _
        RMA.Rhino.IRhinoCommand.result

        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()

        Dim script As String
        script = "! -_RunScript (" & vbCrLf
        script = script & "Option Explicit" & vbCrLf
        script = script & "Call Main()" & vbCrLf
        script = script & "Sub Main()" & vbCrLf
        ' arrOptions(4) declares five slots, indices 0 to 4, so a new option needs a larger bound
        ' and its own Case.
        script = script & vbTab & "Dim arrOptions(4), strResult, strAdditionalText" & vbCrLf
        script = script & vbTab & "strAdditionalText = ""RealMaterial""" & vbCrLf
        script = script & vbTab & "arrOptions(0) = ""Set"" & strAdditionalText" & vbCrLf
        script = script & vbTab & "arrOptions(1) = ""Match"" & strAdditionalText" & vbCrLf
        script = script & vbTab & "arrOptions(2) = ""SelectObjectsWithNo"" & strAdditionalText" & vbCrLf
        script = script & vbTab & "arrOptions(3) = ""Delete"" & strAdditionalText" & vbCrLf
        script = script & vbTab & "arrOptions(4) = ""Edit"" & strAdditionalText" & vbCrLf
        script = script & vbTab & "strResult = Rhino.GetString(""Pick a Real Material tool "",,arrOptions)" & vbCrLf
        script = script & vbTab & "If Not IsNull(strResult) Then" & vbCrLf
        script = script & vbTab & vbTab & "Select Case strResult" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case arrOptions(0)" & vbCrLf
        ' These command names have no leading underscore, unlike the _SetObjectNote style used in
        ' ObjectNoteTools.
        script = script & vbTab & vbTab & vbTab & vbTab & "Rhino.Command ""SetRealMaterial""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case arrOptions(1)" & vbCrLf
        ' MatchRealMaterial is the English name returned by TheMatchRealMaterialCommand, so this
        ' option reaches that command.
        script = script & vbTab & vbTab & vbTab & vbTab & "Rhino.Command ""MatchRealMaterial""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case arrOptions(2)" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "Rhino.Command ""SelObjectsWithNoRealMaterial""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case arrOptions(3)" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "Dim arrObjects, strObject" & vbCrLf
        ' Filter 60 is the sum 4+8+16+32, the same filter that ObjectNoteTools uses for its delete
        ' option.
        script = script & vbTab & vbTab & vbTab & vbTab & "arrObjects = Rhino.GetObjects(""Select objects to delete data from"",60,,True,True)" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "If IsArray(arrObjects) Then" & vbCrLf
        ' Redraw is switched off and back on only inside this If, so a cancelled pick never
        ' changes it.
        script = script & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.EnableRedraw(vbFalse)" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & vbTab & "For Each strObject In arrObjects" & vbCrLf
        ' The Material key under ObjectProperties is the one that MatchRealMaterial reads from the
        ' source and writes to its targets.
        script = script & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.DeleteObjectData strObject, ""ObjectProperties"", ""Material""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & vbTab & "Next" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.Print ""Real Material data removed from objects.""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.EnableRedraw(vbTrue)" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & vbTab & "" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "End If" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case arrOptions(4)" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "Rhino.Command ""EditCustomMaterials""" & vbCrLf
        ' The Edit case turns redraw on after EditCustomMaterials returns.
        script = script & vbTab & vbTab & vbTab & vbTab & "Rhino.EnableRedraw(vbtrue)" & vbCrLf
        script = script & vbTab & vbTab & "End Select" & vbCrLf
        script = script & vbTab & "End If" & vbCrLf
        script = script & "End Sub" & vbCrLf
        script = script & ")"

        RMA.Rhino.RhUtil.RhinoApp().RunScript(script, 0)

        Return RMA.Rhino.IRhinoCommand.result.success
    End Function

End Class
