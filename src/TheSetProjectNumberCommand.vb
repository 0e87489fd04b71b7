' Asks for a project number and stores it in the document-wide data section "ProjectInfo" under
' the key "Number", using a RhinoScript built as text and run through RunScript. The wording of
' the prompt depends on whether a number is already stored. The new value replaces the old one
' only when the user confirms the dialog.
Option Explicit On
Public Class TheSetProjectNumberCommand
Inherits RMA.Rhino.MRhinoScriptCommand

   'Rhino calls this function to get the command's unique id
   Overrides Function CommandUUID() As System.Guid
      Return New Guid("{A18B0432-E7C4-421E-A3B8-ACF7088BAA7F}")
   End Function

   'Rhino calls this function to get the Rhino command name
   Overrides Function EnglishCommandName() As String
      Return "SetProjectNumber"
   End Function
   
   'Rhino calls this function to run the command
   Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As RMA.Rhino.IRhinoCommand.result
		LoadLibraries()
		
		Dim strScript As String
		
    strScript = "! -_RunScript ("   & vbCrLf
    strScript = strScript & "Option Explicit"   & vbCrLf
    strScript = strScript & "'Script written by jordan blake"   & vbCrLf
    strScript = strScript & "'www.northfieldmakes.example"   & vbCrLf
    strScript = strScript & "'Script version Monday, February 26, 2007 4:00:04 AM"   & vbCrLf
    strScript = strScript & "Sub Define_Project_Number"   & vbCrLf
    strScript = strScript & vbTab & "Dim OldProjectNumber, NewProjectNumber, TextForStringBox"   & vbCrLf
    ' GetDocumentData gives Null when the key has never been set, which selects the first-time
    ' prompt below.
    strScript = strScript & vbTab & vbTab & "OldProjectNumber = Rhino.GetDocumentData (""ProjectInfo"", ""Number"")"   & vbCrLf
    strScript = strScript & vbTab & "If IsNull(OldProjectNumber) Then"   & vbCrLf
    strScript = strScript & vbTab & vbTab & "OldProjectNumber = ""Undefined"""   & vbCrLf
    strScript = strScript & vbTab & vbTab & "TextForStringBox = ""Enter a Project # for this document:"""   & vbCrLf
    strScript = strScript & vbTab & "Else"   & vbCrLf
    ' Example: with "1042" stored, the prompt reads "Change Project # for this document from
    ' 1042:". The + operator concatenates here because both operands are strings.
    strScript = strScript & vbTab & vbTab & "TextForStringBox = ""Change Project # for this document from "" + OldProjectNumber + "":"""   & vbCrLf
    strScript = strScript & vbTab & "End If"   & vbCrLf
    ' The box has no default text, so the old number appears only in the prompt and is not filled
    ' into the box.
    strScript = strScript & vbTab & "NewProjectNumber = Rhino.StringBox(TextForStringBox,,""Project Number"")"   & vbCrLf
    ' Cancelling leaves the stored number as it was and prints a retry message instead.
    strScript = strScript & vbTab & "If Not IsNull(NewProjectNumber) Then"   & vbCrLf
    strScript = strScript & vbTab & vbTab & "Rhino.SetDocumentData ""ProjectInfo"", ""Number"", NewProjectNumber"   & vbCrLf
    strScript = strScript & vbTab & vbTab & "Call Rhino.Print (""Project number set to "" + NewProjectNumber + ""."")"   & vbCrLf
    strScript = strScript & vbTab & "Else"   & vbCrLf
    strScript = strScript & vbTab & vbTab & "Rhino.Print ""No data added! Try again!"""   & vbCrLf
    strScript = strScript & vbTab & "End If"   & vbCrLf
    strScript = strScript & "    "   & vbCrLf
    strScript = strScript & "End Sub"   & vbCrLf
    ' This bare call is what actually runs the sub. Without it the script would only define
    ' Define_Project_Number.
    strScript = strScript & "Define_Project_Number"   & vbCrLf

   		strScript = strScript & ")"
   		
   		
		RMA.Rhino.RhUtil.RhinoApp().RunScript(strScript, 0)
   		Return RMA.Rhino.IRhinoCommand.result.success
   End Function

End Class
