' Assembles a RhinoScript (VBScript) program as one string and runs it through Rhino's RunScript
' command. The script asks for objects, then asks which item to strip from them: the name, the
' Material or ObjectNote entry under the ObjectProperties section, or all three at once. The VB
' code only builds text. All prompting, looping and deleting happen inside the script, and
' RunCommand reports success whatever the script ends up doing.
Imports System
Imports RMA.Rhino

Public Class TheDeleteObjectDataCommand : Inherits RMA.Rhino.MRhinoScriptCommand
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Rhino identifies the command by this fixed GUID, so it has to stay the same from build to
    ''' build.
    ''' </summary>
    Public Overrides Function CommandUUID() As System.Guid
        Return New Guid("eee47bdb-4dfc-43cf-851d-c815f009facb")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "DeleteObjectData"
    End Function

    Public Overrides Function RunCommand(ByVal context As IRhinoCommandContext) As RMA.Rhino.IRhinoCommand.result

        ' This runs on every invocation, before any script text is built.
        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()

        Dim RhinoScriptLine As String

        ' In the macro, "!" cancels any command already running and "-_" runs RunScript without
        ' its dialog under its English name; everything appended from here to the final ")" is the
        ' script body passed as its argument.
        RhinoScriptLine = "! -_RunScript ("
        RhinoScriptLine += vbCrLf + "Option Explicit"
        ' Main is called before it is defined, which VBScript allows because every procedure in a
        ' script is known before the script starts running.
        RhinoScriptLine += vbCrLf + "Call Main()"
        RhinoScriptLine += vbCrLf + "Sub Main()"

        RhinoScriptLine += vbCrLf & vbTab & "Dim arrObjects, strData, strObject, DataChoice"
        RhinoScriptLine += vbCrLf & vbTab & "" 'start main script
        ' Quotes inside the script are produced with Chr(34). GetObjects gives Null when the user
        ' cancels, and the IsArray test below then skips all work.
        RhinoScriptLine += vbCrLf & vbTab & "arrObjects = Rhino.GetObjects(" & Chr(34) & "Select objects to delete data from" & Chr(34) & ",60+4096,,True,True)"
        RhinoScriptLine += vbCrLf & vbTab & ""

        RhinoScriptLine += vbCrLf & vbTab & "If IsArray(arrObjects) Then"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "'here pick what data you want to show in the dots"
        ' Dim DataOptionsList(3) makes indexes 0 to 3, so four options; adding one means raising
        ' this bound, filling the new slot and adding a Case with the identical string.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "Dim DataOptionsList(3)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "DataOptionsList(0)=" & Chr(34) & "Name" & Chr(34)

        RhinoScriptLine += vbCrLf & vbTab & vbTab & "DataOptionsList(1)=" & Chr(34) & "RealMaterial" & Chr(34)

        RhinoScriptLine += vbCrLf & vbTab & vbTab & "DataOptionsList(2)=" & Chr(34) & "ObjectNotes" & Chr(34)

        RhinoScriptLine += vbCrLf & vbTab & vbTab & "DataOptionsList(3)=" & Chr(34) & "AllData" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        ' GetString shows the array as clickable options with no default and returns Null on
        ' Escape, which the IsNull test catches.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "DataChoice = Rhino.GetString("
        RhinoScriptLine += Chr(34) & "Object data to delete from selected objects "
        RhinoScriptLine += Chr(34) & ",, DataOptionsList)"

        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "If Not isnull(DataChoice) Then "
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab
        ' Redraw is switched off before any object changes and switched back on just before End
        ' Sub, outside both If blocks, so it is restored on every path through Main.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & "Rhino.EnableRedraw(vbFalse)"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "Select Case DataChoice"
        ' The Name case writes a new name through Rhino.ObjectName, whereas the other cases remove
        ' stored entries with Rhino.DeleteObjectData.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Case " & Chr(34) & "Name" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "For Each strObject In arrObjects"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "        Rhino.ObjectName strObject"
        RhinoScriptLine += ", " & Chr(34) & Chr(34)
        RhinoScriptLine += vbCrLf & "                                        Next"
        RhinoScriptLine += vbCrLf & "                                        Rhino.Print " & Chr(34) & _
               "Name data removed from objects." & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Case " & Chr(34) & "RealMaterial" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "For Each strObject In arrObjects"
        ' These are the same section and key pairs that the DotWithData command reads with
        ' GetObjectData, so the two commands stay in step only while the strings match.
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.DeleteObjectData strObject, " & Chr(34) & "ObjectProperties" & Chr(34) & ", " & Chr(34) & "Material" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Next"
        RhinoScriptLine += vbCrLf & "                                        Rhino.Print " & Chr(34) & _
               "Real Material data removed from objects." & Chr(34)

        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Case " & Chr(34) & "ObjectNotes" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "For Each strObject In arrObjects"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.DeleteObjectData strObject, " & Chr(34) & "ObjectProperties" & Chr(34) & ", " & Chr(34) & "ObjectNote" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Next"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.Print " & Chr(34) & _
               "Object note data removed from objects." & Chr(34)

        ' AllData performs the Name, Material and ObjectNote removals on each object in a single
        ' pass, so a change to one single-item case should be repeated here.
        RhinoScriptLine += vbCrLf & "                                        Case " & Chr(34) & "AllData" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "For Each strObject In arrObjects"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "        Rhino.ObjectName strObject"
        RhinoScriptLine += ", " & Chr(34) & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.DeleteObjectData strObject, " & Chr(34) & "ObjectProperties" & Chr(34) & ", " & Chr(34) & "Material" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.DeleteObjectData strObject, " & Chr(34) & "ObjectProperties" & Chr(34) & ", " & Chr(34) & "ObjectNote" & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Next"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & "Rhino.Print " & Chr(34) & _
               "Name, real material, and object note data removed from objects." & Chr(34)
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab
        RhinoScriptLine += vbCrLf & vbTab & vbTab & vbTab & vbTab & "End Select"
        RhinoScriptLine += vbCrLf & vbTab & vbTab & "End If"
        RhinoScriptLine += vbCrLf & vbTab & "End If" ' end main script
        RhinoScriptLine += vbCrLf & vbTab & "Rhino.EnableRedraw(vbtrue)"
        RhinoScriptLine += vbCrLf & "End Sub"
        RhinoScriptLine += vbCrLf & ")"
        RhUtil.RhinoApp().RunScript(RhinoScriptLine, 0)

        ' Success is returned even when the user cancels inside the script, since nothing from the
        ' script's run comes back to this method.
        Return IRhinoCommand.result.success
    End Function

End Class
