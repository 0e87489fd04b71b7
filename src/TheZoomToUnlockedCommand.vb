' Registers a command whose script matches ZoomToUnlockedAll except for its message and the
' ZoomSelected call. That call has no arguments here, so the all-viewports flag is not set.
Imports RMA.Rhino

Public Class TheZoomToUnlockedCommand
  Inherits MRhinoScriptCommand

    Public Overrides Function CommandUUID() As Guid
        Return New Guid("{f1cef0cb-856d-407d-88d4-2acae1b33316}")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "ZoomToUnlocked"
    End Function

    Public Overrides Function RunCommand(ByVal context As IRhinoCommandContext) As IRhinoCommand.result
      LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()
      ' The prior selection is saved before the normal objects are selected for zooming, because
      ' unselecting them afterwards may drop objects the user had picked; those are then selected
      ' again. Redraw stays off during this swap and is restored on both paths. If
      ' Rhino.NormalObjects returns no array, the script prints that there is nothing to zoom to.
      RhUtil.RhinoApp().RunScript( _
        "! -_RunScript (" & vbCrLf & _
        "Option Explicit" & vbCrLf & _
        "'Script version 06/04/08" & vbCrLf & _
        "Call Main()" & vbCrLf & _
        "Sub Main()" & vbCrLf & _
        "	'get set of selected objects" & vbCrLf & _
        "	Dim SelectedSet: SelectedSet = Rhino.SelectedObjects" & vbCrLf & _
        "	Dim arrObjects" & vbCrLf & _
        "	arrObjects = Rhino.NormalObjects" & vbCrLf & _
        "	Rhino.EnableRedraw(vbFalse)" & vbCrLf & _
        "	If IsArray(arrObjects) Then" & vbCrLf & _
        "		" & vbCrLf & _
        "		Rhino.SelectObjects arrObjects	" & vbCrLf & _
        "		Rhino.ZoomSelected ()" & vbCrLf & _
        "		Rhino.UnselectObjects arrObjects" & vbCrLf & _
        "		Rhino.Print ""Zoomed to unlocked.""" & vbCrLf & _
        "                're-select objects" & vbCrLf & _
        "	        If isArray(SelectedSet) Then" & vbCrLf & _
        "		   Rhino.SelectObjects SelectedSet" & vbCrLf & _
        "	        End If" & vbCrLf & _
        "	Else" & vbCrLf & _
        "		Rhino.Print ""There are no objects to zoom to.""" & vbCrLf & _
        "	End If" & vbCrLf & _
        "	Rhino.EnableRedraw(vbTrue)" & vbCrLf & _
        "End Sub" & vbCrLf & _
        ")", 0)
      ' Success is returned regardless of the branch taken.
      Return IRhinoCommand.result.success 
    End Function
End Class
