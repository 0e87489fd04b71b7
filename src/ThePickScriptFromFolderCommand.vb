' Adds a Rhino command that lists the .rvb script files in one of Rhino's search-path folders and
' loads the one the user picks. The generated VBScript chooses the folder from the number of
' search paths. It collects the matching file names into an array with Scripting.FileSystemObject,
' shows them in a list box and passes the choice to _-loadscript. The sub is defined first and
' then called by the line after End Sub.
Imports RMA.Rhino

Public Class ThePickScriptFromFolderCommand
    Inherits RMA.Rhino.MRhinoScriptCommand

    Public Sub New()
        'do nothing
    End Sub

    Public Overrides Function CommandUUID() As Guid
        Return New Guid("{F4896556-16CA-4cdf-834F-03E6DB211477}")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "PickScriptFromFolder"
    End Function

    Public Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As _
        RMA.Rhino.IRhinoCommand.result

        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()

        Dim script As String
        script = "! -_RunScript (" & vbCrLf
        script = script & "Option Explicit" & vbCrLf
        script = script & "Sub PickScriptFromFolder" & vbCrLf
        script = script & vbTab & "Dim fso, arrFilesToConvert, FileCount, TargetExtension, NoOfFiles, FolderSizeAtStart, strScriptName" & vbCrLf
        script = script & vbTab & "Dim Files, File, FilePath, FileExtension, Folder, TargetFolder, FileName, strPathRoot" & vbCrLf
        script = script & vbTab & "Dim strResult, intCount, arrPaths, strPath" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        ' The extension is stored without its dot because only the last three characters of each
        ' file name are compared.
        script = script & vbTab & "TargetExtension = ""rvb""" & vbCrLf
        script = script & vbTab & "intCount = Rhino.SearchPathCount" & vbCrLf
        script = script & vbTab & "arrPaths = Rhino.SearchPathList" & vbCrLf
        ' A single search path is used directly, zero paths end the script with a message, and two
        ' or more are shown in a list box.
        script = script & vbTab & "If intCount = 1 Then" & vbCrLf
        script = script & vbTab & vbTab & "strPathRoot = arrPaths(0)" & vbCrLf
        script = script & vbTab & "ElseIf intCount = 0 Then" & vbCrLf
        script = script & vbTab & vbTab & "Rhino.Print ""No search paths found - see Options -> Files -> Search Paths.""" & vbCrLf
        script = script & vbTab & vbTab & "Exit Sub" & vbCrLf
        script = script & vbTab & "Else 'more than one folder - let user pick" & vbCrLf
        ' ListBox returns the chosen path string, or Null when the box is closed, which ends the
        ' script.
        script = script & vbTab & vbTab & "strResult = Rhino.ListBox(arrPaths, ""Which folder of scripts would you like to pick from?"")" & vbCrLf
        script = script & vbTab & vbTab & "If Not IsNull(strResult) Then" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "strPathRoot = strResult" & vbCrLf
        script = script & vbTab & vbTab & "Else" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Exit Sub" & vbCrLf
        script = script & vbTab & vbTab & "End If" & vbCrLf
        script = script & vbTab & "End If" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        script = script & vbTab & "If IsNull(strPathRoot) Then " & vbCrLf
        script = script & vbTab & vbTab & "Exit Sub" & vbCrLf
        script = script & vbTab & "Else" & vbCrLf
        ' A backslash is appended before GetFolder, so the folder path always ends with a
        ' separator.
        script = script & vbTab & vbTab & "TargetFolder = strPathRoot + ""\""" & vbCrLf
        script = script & vbTab & vbTab & "FileCount = 0" & vbCrLf
        ' The array starts with one placeholder entry so that it exists even when no file matches;
        ' because FileCount starts at 0, the first match overwrites that entry.
        script = script & vbTab & vbTab & "ReDim arrFilesToConvert(0)" & vbCrLf
        script = script & vbTab & vbTab & "arrFilesToConvert(0) = ""empty""" & vbCrLf
        script = script & vbTab & vbTab & "Set fso = CreateObject(""Scripting.FileSystemObject"")" & vbCrLf
        script = script & vbTab & vbTab & "Set Folder = fso.GetFolder(TargetFolder)" & vbCrLf
        script = script & vbTab & vbTab & "Set Files = Folder.Files" & vbCrLf
        script = script & vbTab & vbTab & "For Each File In Files" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "FilePath = File.Path" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "FileName = File.Name" & vbCrLf
        ' Only the last three characters are compared, in lower case, so "a.rvb" and "a.RVB" both
        ' match.
        script = script & vbTab & vbTab & vbTab & "FileExtension = Right(FileName, 3)" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "If LCase(FileExtension) = TargetExtension Then" & vbCrLf
        ' ReDim Preserve grows the array by one and keeps the earlier names. For a folder holding
        ' a.rvb, b.txt and c.RVB, the loop ends with the two names a.rvb and c.RVB and FileCount
        ' 2.
        script = script & vbTab & vbTab & vbTab & vbTab & "ReDim Preserve arrFilesToConvert(FileCount)" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "arrFilesToConvert(FileCount) = FileName" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "FileCount = FileCount + 1" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "End If" & vbCrLf
        script = script & vbTab & vbTab & "Next" & vbCrLf
        script = script & "     " & vbCrLf
        script = script & vbTab & vbTab & "If IsArray(arrFilesToConvert) Then" & vbCrLf
        ' When nothing matches, the list shows only the placeholder text, because index 0 was
        ' never overwritten.
        script = script & vbTab & vbTab & vbTab & "strScriptName = Rhino.ListBox(arrFilesToConvert, ""Pick Script To Run"", ""Script List"")" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "If Not IsNull(strScriptName) Then" & vbCrLf
        ' The ! cancels anything running, and Chr(34) quotes the chosen file name so that spaces
        ' survive.
        script = script & vbTab & vbTab & vbTab & vbTab & "Rhino.Command ""! _-loadscript "" & Chr(34) & strScriptName & Chr(34)" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "End If" & vbCrLf
        script = script & vbTab & vbTab & "End If" & vbCrLf
        script = script & vbTab & "End If" & vbCrLf
        script = script & "End Sub" & vbCrLf
        script = script & "PickScriptFromFolder" & vbCrLf
        script = script & ")"

        RMA.Rhino.RhUtil.RhinoApp().RunScript(script, 0)

        Return RMA.Rhino.IRhinoCommand.result.success
    End Function

End Class
