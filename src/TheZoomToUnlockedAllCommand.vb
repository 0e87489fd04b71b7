' Registers a command whose script zooms every viewport to the objects that Rhino.NormalObjects
' returns, then restores the user's earlier selection.
Imports RMA.Rhino

Public Class TheZoomToUnlockedAllCommand
  Inherits MRhinoScriptCommand

    Public Overrides Function CommandUUID() As Guid
        Return New Guid("{3da85c99-a181-49b9-a828-629b6c3bc9e1}")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "ZoomToUnlockedAll"
    End Function

    Public Overrides Function RunCommand(ByVal context As IRhinoCommandContext) As IRhinoCommand.result
      LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()
      ' The earlier selection is captured first because UnselectObjects clears every object in the
      ' list, which may include ones the user had selected. Redraw is switched off so the
      ' temporary selection does not flash, and it is switched back on after both branches. The
      ' second ZoomSelected argument, vbTrue, applies the zoom to all viewports. With no such
      ' objects, only a message is printed.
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
        "		Rhino.ZoomSelected ,vbTrue" & vbCrLf & _
        "		Rhino.UnselectObjects arrObjects" & vbCrLf & _
        "		Rhino.Print ""Zoomed to unlocked in all viewports.""" & vbCrLf & _
        "            're-select objects" & vbCrLf & _
        "	        If isArray(SelectedSet) Then" & vbCrLf & _
        "		   Rhino.SelectObjects SelectedSet" & vbCrLf & _
        "	        End If" & vbCrLf & _
        "                		" & vbCrLf & _
        "	Else" & vbCrLf & _
        "		Rhino.Print ""There are no objects to zoom to.""" & vbCrLf & _
        "	End If" & vbCrLf & _
        "	Rhino.EnableRedraw(vbTrue)" & vbCrLf & _
        "End Sub" & vbCrLf & _
        ")", 0)
      ' Returns success even when there was nothing to zoom to.
      Return IRhinoCommand.result.success 
    End Function
End Class
