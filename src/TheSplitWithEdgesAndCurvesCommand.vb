' Registers a Rhino command that runs an embedded RhinoScript. The user picks objects, which stay
' selected, and Rhino's Split command then runs on them with its curve option. The selection is
' cleared afterwards.
Imports RMA.Rhino

Public Class TheSplitWithEdgesAndCurvesCommand
  Inherits MRhinoScriptCommand
    
    Public Overrides Function CommandUUID() As Guid
        Return New Guid("{af04cdf2-d212-48e8-b9b4-bc224d6884b5}")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "SplitWithEdgesAndCurves"
    End Function

    Public Overrides Function RunCommand(ByVal context As IRhinoCommandContext) As IRhinoCommand.result
        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()
        ' The script is one string whose lines are joined with vbCrLf. If GetObjects is cancelled
        ' it returns no array, so nothing is split or unselected.
        RhUtil.RhinoApp().RunScript( _
        "! -_RunScript (" & vbCrLf & _
     "Option Explicit" & vbCrLf & _
     "'Script version Friday, March 09, 2007 6:29:56 AM" & vbCrLf & _
     "Call Main()" & vbCrLf & _
     "Sub Main()" & vbCrLf & _
     "	" & vbCrLf & _
     "	Dim arrObjects, strObject" & vbCrLf & _
     "	arrObjects = Rhino.GetObjects(""Select objects to split with edges and curves"", 8+16, True, True, True)" & vbCrLf & _
     "	If IsArray(arrObjects) Then" & vbCrLf & _
     "		Rhino.Command ""_split _crv"", vbfalse" & vbCrLf & _
     "		Rhino.UnselectAllObjects()" & vbCrLf & _
     "	" & vbCrLf & _
     "	End If" & vbCrLf & _
     "End Sub" & vbCrLf & _
        ")", 0)

      ' Success is returned whatever happened inside the script, including a cancelled pick.
      Return IRhinoCommand.result.success 
    End Function
End Class
