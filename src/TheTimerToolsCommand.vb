Imports RMA.Rhino

''' <summary>
''' Adds TimerTools. A project number is stored in the document, and start and stop entries are
''' appended to TimeTracker.txt in the temp folder.
''' </summary>
Public Class TheTimerToolsCommand
  Inherits MRhinoScriptCommand

    ''' <summary>
    ''' Returns a GUID that differs from the one in TheSplitBothCommand, so both commands can be
    ''' registered side by side. The stored project number lives in document data under section
    ''' ProjectInfo, key Number, and does not depend on this value.
    ''' </summary>
    Public Overrides Function CommandUUID() As Guid
        ' The braced literal is parsed into a new Guid on every call; editing it makes Rhino see
        ' TimerTools as a different command.
        Return New Guid("{5006eb62-2f13-47f7-afe9-63fda03aef26}")
    End Function

    ''' <summary>
    ''' TimerTools offers four options at the script prompt, and Select Case matches the returned
    ''' name against the same arrOptions entries. SetProjectNumber puts the stored number in its
    ''' prompt, or asks for a new one if none exists. It stores any non-Null StringBox answer in the
    ''' document and prints "No data added" on cancel. TimerLog creates the log file if it is
    ''' missing and prints its path. It then passes the path to the _run command wrapped in Chr(34)
    ''' quotes, so a path containing spaces stays one argument.
    ''' </summary>
    Public Overrides Function EnglishCommandName() As String
        ' Typing this name runs RunCommand. Its context argument is never read, so no command-line
        ' options reach the script beyond its own GetString prompt.
        Return "TimerTools"
    End Function

    ''' <summary>
    ''' The whole timer runs as RhinoScript inside the string below. Quotes in it are doubled once
    ''' for the VB literal.
    ''' </summary>
    Public Overrides Function RunCommand(ByVal context As IRhinoCommandContext) As IRhinoCommand.result
      ' The loader is called before RunScript, so it finishes first. StartStop reads the project
      ' number and, if none is set, calls SetProjectNumber once and exits if it is still unset. It
      ' keeps the log's last non-empty line and compares its first Len(choice & number) characters
      ' with the new choice & number. With number 42, Start gives "Start project #42", which is 17
      ' characters, so a last line starting with that text blocks a second start. Otherwise the
      ' entry is appended (mode 8, create True, format -2). It begins with vbCrLf, and its time
      ' follows one tab for starts and two for stops, giving separate columns.
      LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()
      ' GetString with an options array returns the chosen option name, or Null on cancel, in
      ' which case nothing happens.
      RhUtil.RhinoApp().RunScript( _
        "! -_RunScript (" & vbCrLf & _
        "Option Explicit" & vbCrLf & _
        "Call Timer()" & vbCrLf & _
        "Sub Timer()" & vbCrLf & _
        "	Dim arrOptions(3), strResult, strChoice" & vbCrLf & _
        "	arrOptions(0) = ""StartTimer""" & vbCrLf & _
        "	arrOptions(1) = ""StopTimer""" & vbCrLf & _
        "	arrOptions(2) = ""TimerLog""" & vbCrLf & _
        "	arrOptions(3) = ""SetProjectNumber""" & vbCrLf & _
        "	strResult = Rhino.GetString(""Timer Tools "",, arrOptions)" & vbCrLf & _
        "	If Not IsNull(strResult) Then" & vbCrLf & _
        "		Select Case strResult" & vbCrLf & _
        "			Case arrOptions(0) 'start timer" & vbCrLf & _
        "				strChoice = ""Start project #""" & vbCrLf & _
        "				StartStop strChoice" & vbCrLf & _
        "			Case arrOptions(1) 'stop timer" & vbCrLf & _
        "				strChoice = ""STOP  project #""" & vbCrLf & _
        "				StartStop strChoice" & vbCrLf & _
        "			Case arrOptions(2) 'view" & vbCrLf & _
        "				OpenTimer" & vbCrLf & _
        "			Case arrOptions(3) 'proj number" & vbCrLf & _
        "				SetProjectNumber" & vbCrLf & _
        "				" & vbCrLf & _
        "		End Select" & vbCrLf & _
        "	End If" & vbCrLf & _
        "End Sub" & vbCrLf & _
        "Sub StartStop(strChoice)" & vbCrLf & _
        "	" & vbCrLf & _
        "	" & vbCrLf & _
        "	Dim CurrentMinute" & vbCrLf & _
        "	Dim strProjectNumber : strProjectNumber = Rhino.GetDocumentData(""ProjectInfo"", ""Number"")" & vbCrLf & _
        "	If IsNull(strProjectNumber) Then" & vbCrLf & _
        "		Call SetProjectNumber()" & vbCrLf & _
        "		strProjectNumber = Rhino.GetDocumentData(""ProjectInfo"", ""Number"")" & vbCrLf & _
        "		If IsNull(strProjectNumber) Then Exit Sub" & vbCrLf & _
        "	End If" & vbCrLf & _
        "	" & vbCrLf & _
        "	" & vbCrLf & _
        "	Set objFso = CreateObject(""Scripting.FileSystemObject"")" & vbCrLf & _
        "	Dim FileLocation : FileLocation = objFso.GetSpecialFolder(2) + ""\TimeTracker.txt""" & vbCrLf & _
        "	If Not objFso.FileExists(FileLocation) Then" & vbCrLf & _
        "		objFso.CreateTextFile(FileLocation)" & vbCrLf & _
        "	End If" & vbCrLf & _
        "	Set objFso = Nothing" & vbCrLf & _
        "	" & vbCrLf & _
        "	" & vbCrLf & _
        "	CurrentMinute = Minute(now)" & vbCrLf & _
        "	If CurrentMinute < 10 Then" & vbCrLf & _
        "		CurrentMinute = ""0"" & CurrentMinute" & vbCrLf & _
        "	End If" & vbCrLf & _
        "	" & vbCrLf & _
        "	" & vbCrLf & _
        "	Dim strToWrite" & vbCrLf & _
        "	If strChoice = ""Start project #"" Then" & vbCrLf & _
        "		strToWrite = vbCrLf & strChoice & strProjectNumber & "" at "" & FormatDateTime(Now(), vbShortTime) & "" on "" & FormatDateTime(Now(), vbLongDate) & Chr(9) & FormatDateTime(Now(), vbShortTime)" & vbCrLf & _
        "	Else 'stop" & vbCrLf & _
        "		strToWrite = vbCrLf & strChoice & strProjectNumber & "" at "" & FormatDateTime(Now(), vbShortTime) & "" on "" & FormatDateTime(Now(), vbLongDate) & Chr(9) & Chr(9) & FormatDateTime(Now(), vbShortTime)" & vbCrLf & _
        "	End If" & vbCrLf & _
        "	Dim objFSO, objFile" & vbCrLf & _
        "	Set objFSO = CreateObject(""Scripting.FileSystemObject"")" & vbCrLf & _
        "	If (objFSO.FileExists(FileLocation)) Then" & vbCrLf & _
        "		" & vbCrLf & _
        "		'experiment" & vbCrLf & _
        "		" & vbCrLf & _
        "		Dim strLine, strNextLine" & vbCrLf & _
        "		" & vbCrLf & _
        "		Set objFile = objFSO.OpenTextFile(FileLocation, 1)" & vbCrLf & _
        "		" & vbCrLf & _
        "		While Not objFile.AtEndOfStream" & vbCrLf & _
        "			strNextLine = objFile.ReadLine" & vbCrLf & _
        "			If Len(strNextLine) > 0 Then" & vbCrLf & _
        "				strLine = strNextLine" & vbCrLf & _
        "			End If" & vbCrLf & _
        "		Wend" & vbCrLf & _
        "		objFile.Close" & vbCrLf & _
        "		" & vbCrLf & _
        "		Dim strNewChoicePlusNumber, ThingLen, strOldChoicePlusNumber" & vbCrLf & _
        "		" & vbCrLf & _
        "		strNewChoicePlusNumber = strChoice + strProjectNumber" & vbCrLf & _
        "		" & vbCrLf & _
        "		ThingLen = Len(strNewChoicePlusNumber)" & vbCrLf & _
        "		" & vbCrLf & _
        "		strOldChoicePlusNumber = Left(strLine, ThingLen)" & vbCrLf & _
        "		" & vbCrLf & _
        "	" & vbCrLf & _
        "		If strOldChoicePlusNumber = strNewChoicePlusNumber Then" & vbCrLf & _
        "			" & vbCrLf & _
        "			If strChoice = ""Start project #"" Then 'start was repeated" & vbCrLf & _
        "			" & vbCrLf & _
        "				Rhino.MessageBox ""Timer is already started for project #"" + strProjectNumber, 0" & vbCrLf & _
        "			" & vbCrLf & _
        "			Else 'stop was repeated" & vbCrLf & _
        "				" & vbCrLf & _
        "				Rhino.MessageBox ""Timer is already stopeed for project #"" + strProjectNumber, 0" & vbCrLf & _
        "				" & vbCrLf & _
        "			End If" & vbCrLf & _
        "			" & vbCrLf & _
        "		" & vbCrLf & _
        "			" & vbCrLf & _
        "			Set objFile = Nothing" & vbCrLf & _
        "			Set objFSO = Nothing" & vbCrLf & _
        "    " & vbCrLf & _
        "			Call Rhino.Print(""Script created by Jane Doe with lots of help"")" & vbCrLf & _
        "			Exit Sub" & vbCrLf & _
        "			" & vbCrLf & _
        "		End If" & vbCrLf & _
        "		" & vbCrLf & _
        "		" & vbCrLf & _
        "		" & vbCrLf & _
        "		'end experiment" & vbCrLf & _
        "		" & vbCrLf & _
        "		" & vbCrLf & _
        "		" & vbCrLf & _
        "		Set objFile = objFSO.OpenTextFile(FileLocation, 8, True, -2)" & vbCrLf & _
        "		Call objFile.Write(strToWrite)" & vbCrLf & _
        "		Call objFile.Close()" & vbCrLf & _
        "		" & vbCrLf & _
        "		Set objFile = Nothing" & vbCrLf & _
        "		Set objFSO = Nothing" & vbCrLf & _
        "    " & vbCrLf & _
        "		Call Rhino.Print(""Script created by Jane Doe with lots of help"")" & vbCrLf & _
        "		Call Rhino.Print(strToWrite)" & vbCrLf & _
        "	Else" & vbCrLf & _
        "		Call MsgBox(""File not found"")" & vbCrLf & _
        "	End If" & vbCrLf & _
        "End Sub" & vbCrLf & _
        "Sub OpenTimer()" & vbCrLf & _
        "	" & vbCrLf & _
        "	" & vbCrLf & _
        "	Dim objFso" & vbCrLf & _
        "	" & vbCrLf & _
        "	Set objFso = CreateObject(""Scripting.FileSystemObject"")" & vbCrLf & _
        "	Dim FileLocation : FileLocation = objFso.GetSpecialFolder(2) + ""\TimeTracker.txt""" & vbCrLf & _
        "	If Not objFso.FileExists(FileLocation) Then" & vbCrLf & _
        "		objFso.CreateTextFile(FileLocation)" & vbCrLf & _
        "	End If" & vbCrLf & _
        "	Set objFso = Nothing" & vbCrLf & _
        "	" & vbCrLf & _
        "	Rhino.Print Filelocation" & vbCrLf & _
        "	" & vbCrLf & _
        "	Call Rhino.Print(""Script created by Jane Doe with lots of help"")" & vbCrLf & _
        "	Rhino.Command ""_run "" + CHR(34) + FileLocation + CHR(34), vbfalse" & vbCrLf & _
        "	" & vbCrLf & _
        "End Sub" & vbCrLf & _
        "Sub SetProjectNumber()" & vbCrLf & _
        "	Dim OldProjectNumber, NewProjectNumber, TextForStringBox" & vbCrLf & _
        "	OldProjectNumber = Rhino.GetDocumentData(""ProjectInfo"", ""Number"") " & vbCrLf & _
        "	If IsNull(OldProjectNumber) Then" & vbCrLf & _
        "		OldProjectNumber = ""Undefined""" & vbCrLf & _
        "		TextForStringBox = ""Enter a Project # for this document:""" & vbCrLf & _
        "	Else" & vbCrLf & _
        "		TextForStringBox = ""Change Project # for this document from "" & OldProjectNumber & "":""" & vbCrLf & _
        "	End If" & vbCrLf & _
        "	NewProjectNumber = Rhino.StringBox(TextForStringBox, , ""Project Number"")" & vbCrLf & _
        "	If Not IsNull(NewProjectNumber) Then" & vbCrLf & _
        "		Call Rhino.SetDocumentData(""ProjectInfo"", ""Number"", NewProjectNumber)" & vbCrLf & _
        "		Call Rhino.Print(""Script created by Jane Doe with lots of help"")" & vbCrLf & _
        "		Call Rhino.Print(""Project number set to "" & NewProjectNumber & ""."")" & vbCrLf & _
        "	Else" & vbCrLf & _
        "		Call Rhino.Print(""No data added"")" & vbCrLf & _
        "	End If" & vbCrLf & _
        "End Sub" & vbCrLf & _
        ")", 0)
        ' Always reports success. Timer errors surface only as script messages.
        Return IRhinoCommand.result.success
    End Function
    
End Class
