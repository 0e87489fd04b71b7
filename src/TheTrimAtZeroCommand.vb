' Registers TrimAtZero, which works like TrimAtLine except that the line's first point is entered
' as 0 instead of picked. Only the second point waits for the user.
Imports RMA.Rhino

Public Class TheTrimAtZeroCommand
  Inherits MRhinoScriptCommand

    Public Overrides Function CommandUUID() As Guid
        Return New Guid("{bc112c7c-c867-434c-a3e2-c50cc00a10b6}")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "TrimAtZero"
    End Function

    Public Overrides Function RunCommand(ByVal context As IRhinoCommandContext) As IRhinoCommand.result
        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()
        ' Here the Sub is defined first and called on the last script line. When the line succeeds
        ' and is the only new object, it is selected as the cutter, Trim pauses while the user
        ' picks the parts to remove, and the line is deleted afterwards.
        RhUtil.RhinoApp().RunScript( _
     "! -_RunScript (" & vbCrLf & _
     "Option Explicit" & vbCrLf & _
    "Sub TrimAtZero" & vbCrLf & _
    "	Dim arrObjects, strObject, intResult" & vbCrLf & _
    "	" & vbCrLf & _
    "	'Rhino.Print ""Draw cutting line""" & vbCrLf & _
    "	Rhino.UnselectAllObjects()" & vbCrLf & _
    "	Rhino.Command (""! _Line _BothSides 0 _Pause _Enter""), vbfalse" & vbCrLf & _
    "	" & vbCrLf & _
    "	intResult = Rhino.LastCommandResult" & vbCrLf & _
    "	If intResult = 0 Then" & vbCrLf & _
    "		arrObjects = Rhino.LastCreatedObjects" & vbCrLf & _
    "	" & vbCrLf & _
    "		If IsArray(arrObjects)And UBOUND(arrObjects)=0 Then" & vbCrLf & _
    "			strObject = arrObjects(0)" & vbCrLf & _
    "			Rhino.SelectObject strObject" & vbCrLf & _
    "			Rhino.Command (""_Trim _ExtendLines=No _ApparentIntersections=Yes _Pause""), vbFalse" & vbCrLf & _
    "			Rhino.DeleteObject (strObject)" & vbCrLf & _
    "		End If" & vbCrLf & _
    "	End If" & vbCrLf & _
    "	Rhino.Print ""TrimAtZero was created by jane doe - www.toolmaker.example""" & vbCrLf & _
    "End Sub" & vbCrLf & _
    "TrimAtZero" & vbCrLf & _
    ")", 0)
        ' Success is reported whatever the script's outcome.
        Return IRhinoCommand.result.success 
    End Function
  End Class
