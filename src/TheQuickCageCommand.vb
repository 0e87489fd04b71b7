' Adds a Rhino command that asks how many cage points to use along each axis and then starts
' CageEdit with that count on all three axes. The generated VBScript offers the counts one to
' sixteen as spelled-out command-line options, plus a custom entry. It converts the chosen word to
' a number with Select Case and builds a single CageEdit command string from that number. Choosing
' custom asks for an integer instead, so counts above sixteen can be used.
Imports RMA.Rhino

Public Class TheQuickCageCommand
    Inherits RMA.Rhino.MRhinoScriptCommand

    Public Sub New()
        'do nothing
    End Sub

    Public Overrides Function CommandUUID() As Guid
        Return New Guid("{B5E054EC-86AC-4661-AF3A-5C1A44CF9214}")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "QuickCage"
    End Function

    Public Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As _
        RMA.Rhino.IRhinoCommand.result

        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()

        Dim script As String
        script = "! -_RunScript (" & vbCrLf
        script = script & "Option Explicit" & vbCrLf
        script = script & "Call Main()" & vbCrLf
        script = script & "Sub Main()" & vbCrLf
        ' arrItems(16) gives seventeen slots: the sixteen spelled-out counts at indices 0 to 15
        ' and custom at index 16.
        script = script & vbTab & "Dim X, arrItems(16), NumOfPoints" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        script = script & vbTab & "arrItems(0)=""one""" & vbCrLf
        script = script & vbTab & "arrItems(1)=""two""" & vbCrLf
        script = script & vbTab & "arrItems(2)=""three""" & vbCrLf
        script = script & vbTab & "arrItems(3)=""four""" & vbCrLf
        script = script & vbTab & "arrItems(4)=""five""" & vbCrLf
        script = script & vbTab & "arrItems(5)=""six""" & vbCrLf
        script = script & vbTab & "arrItems(6)=""seven""" & vbCrLf
        script = script & vbTab & "arrItems(7)=""eight""" & vbCrLf
        script = script & vbTab & "arrItems(8)=""nine""" & vbCrLf
        script = script & vbTab & "arrItems(9)=""ten""" & vbCrLf
        script = script & vbTab & "arrItems(10)=""eleven""" & vbCrLf
        script = script & vbTab & "arrItems(11)=""twelve""" & vbCrLf
        script = script & vbTab & "arrItems(12)=""thirteen""" & vbCrLf
        script = script & vbTab & "arrItems(13)=""fourteen""" & vbCrLf
        script = script & vbTab & "arrItems(14)=""fifteen""" & vbCrLf
        script = script & vbTab & "arrItems(15)=""sixteen""" & vbCrLf
        script = script & vbTab & "arrItems(16)=""custom""" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        ' The second argument makes four the default, so pressing Enter picks it; Escape returns
        ' Null and skips the whole body.
        script = script & vbTab & "NumOfPoints = Rhino.GetString(""Select number of edit points"", ""four"", arrItems)" & vbCrLf
        script = script & vbTab & "If Not IsNull(NumOfPoints) Then" & vbCrLf
        script = script & vbTab & vbTab & "Dim strCommandText, NumToExe" & vbCrLf
        script = script & vbTab & vbTab & "" & vbCrLf
        ' Each word maps to its number, for example seven to 7. The labels here must match the
        ' arrItems strings exactly, or that choice leaves NumToExe unset.
        script = script & vbTab & vbTab & "Select Case NumOfPoints" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case ""one""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 1" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case ""two""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 2" & vbCrLf
        ' Case"three" has no space, but it is still a valid Case clause.
        script = script & vbTab & vbTab & vbTab & "Case""three""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 3" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case ""four""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 4" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case ""five""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 5" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case ""six""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 6" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case ""seven""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 7" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case ""eight""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 8" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case ""nine""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 9" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case ""ten""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 10" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case ""eleven""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 11" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case ""twelve""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 12" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case ""thirteen""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 13" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case ""fourteen""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 14" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case ""fifteen""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 15" & vbCrLf
        script = script & vbTab & vbTab & vbTab & "Case ""sixteen""" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 16" & vbCrLf
        ' "custom" asks for the count itself, and Escape there ends the command.
        script = script & vbTab & vbTab & vbTab & "Case ""custom""" & vbCrLf
        ' This prompt defaults to 4, matching the default option above.
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = Rhino.GetInteger(""Number of edit points"", 4)" & vbCrLf
        script = script & vbTab & vbTab & vbTab & vbTab & "If IsNull(NumToExe) Then Exit Sub" & vbCrLf
        script = script & vbTab & vbTab & "End Select" & vbCrLf
        script = script & vbTab & vbTab & "" & vbCrLf
        ' The same count is used for X, Y and Z, with degree 3 on each axis. With five chosen, the
        ' text ends XPointCount=5 YPointCount=5 ZPointCount=5 enter enter. Pause waits for user
        ' input, here the objects to cage, and the two enter tokens press Enter twice.
        script = script & vbTab & vbTab & "strCommandText = ""! _CageEdit pause B World XDegree=3 YDegree=3 ZDegree=3 XPointCount="" & NumToExe & "" YPointCount="" & NumToExe & "" ZPointCount="" & NumToExe & "" enter enter""" & vbTab & vbCrLf
        script = script & " " & vbCrLf
        ' Rhino.Command runs the assembled string as if it were typed, so the spaces between the
        ' tokens matter.
        script = script & vbTab & vbTab & "Rhino.Command strCommandText" & vbTab & vbCrLf
        script = script & vbTab & "End If" & vbCrLf
        script = script & vbTab & "" & vbCrLf
        script = script & "End Sub" & vbCrLf
        script = script & ")"

        RMA.Rhino.RhUtil.RhinoApp().RunScript(script, 0)

        ' Success is returned even when the user presses Escape at the count prompt.
        Return RMA.Rhino.IRhinoCommand.result.success
    End Function

End Class
