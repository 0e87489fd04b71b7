' Registers TrimAtLine. Its script lets the user draw a temporary line from its middle outward,
' uses that line as the cutting object for Trim, and then deletes it.
Imports RMA.Rhino

Public Class TheTrimAtLineCommand
  Inherits MRhinoScriptCommand

    Public Overrides Function CommandUUID() As Guid
        Return New Guid("{df472cac-cb7c-41a3-89f1-2c5e5b5f58fe}")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "TrimAtLine"
    End Function

    Public Overrides Function RunCommand(ByVal context As IRhinoCommandContext) As IRhinoCommand.result
        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()
        ' The script calls TrimAtLine before its Sub block, which works because VBScript makes a
        ' Sub available throughout its script. Trim runs only when Line reports a result of 0 and
        ' created exactly one object (UBound 0). A cancelled line skips both trimming and
        ' deletion.
        RhUtil.RhinoApp().RunScript( _
     "! -_RunScript (" & vbCrLf & _
     "Option Explicit" & vbCrLf & _
    "TrimAtLine" & vbCrLf & _
    "Sub TrimAtLine" & vbCrLf & _
    "	Dim arrObjects, strObject, intResult" & vbCrLf & _
    "	" & vbCrLf & _
    "	Rhino.Print ""Draw cutting line""" & vbCrLf & _
    "	Rhino.UnselectAllObjects()" & vbCrLf & _
    "	Rhino.Command (""! _Line _BothSides _Pause _Pause _Enter""), vbfalse" & vbCrLf & _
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
    "	Rhino.Print ""TrimAtLine was created by jane doe - www.toolmaker.example""" & vbCrLf & _
    "End Sub" & vbCrLf & _
        ")", 0)
      ' Returns success even when the user cancels inside the script.
      Return IRhinoCommand.result.success 
    End Function
  End Class
