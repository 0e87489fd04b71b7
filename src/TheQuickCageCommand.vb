Imports RMA.Rhino

''' <summary>
''' Command that starts _CageEdit with the same control point count on all three axes, chosen by
''' word from a list.
''' </summary>
Public Class TheQuickCageCommand
    Inherits RMA.Rhino.MRhinoScriptCommand

    Public Sub New()
        'do nothing
    End Sub

    Public Overrides Function CommandUUID() As Guid
        ' Rhino identifies the command by this Guid. A new value registers it as a separate
        ' command.
        Return New Guid("{B5E054EC-86AC-4661-AF3A-5C1A44CF9214}")
    End Function

    Public Overrides Function EnglishCommandName() As String
        Return "QuickCage"
    End Function

    Public Overrides Function RunCommand(context As RMA.Rhino.IRhinoCommandContext) As _
        RMA.Rhino.IRhinoCommand.result

        LibraryLoader_9e391be5_c37e_4dd5_e960_8d4819c5b40b.LoadLibraries()

        Dim script As String
        script = "! -_RunScript (" & ChrW(13) & ChrW(10)
        script = script & "Option Explicit" & ChrW(13) & ChrW(10)
        script = script & "Call Main()" & ChrW(13) & ChrW(10)
        script = script & "Sub Main()" & ChrW(13) & ChrW(10)
        ' arrItems(16) gives 17 slots: the sixteen count words plus "custom".
        script = script & vbTab & "Dim X, arrItems(16), NumOfPoints" & ChrW(13) & ChrW(10)
        script = script & vbTab & "" & ChrW(13) & ChrW(10)
        script = script & vbTab & "" & ChrW(13) & ChrW(10)
        script = script & vbTab & "" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(0)=""one""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(1)=""two""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(2)=""three""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(3)=""four""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(4)=""five""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(5)=""six""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(6)=""seven""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(7)=""eight""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(8)=""nine""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(9)=""ten""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(10)=""eleven""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(11)=""twelve""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(12)=""thirteen""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(13)=""fourteen""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(14)=""fifteen""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(15)=""sixteen""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "arrItems(16)=""custom""" & ChrW(13) & ChrW(10)
        script = script & vbTab & "" & ChrW(13) & ChrW(10)
        script = script & vbTab & "" & ChrW(13) & ChrW(10)
        script = script & vbTab & "" & ChrW(13) & ChrW(10)
        ' "four" is the default, so pressing Enter without choosing gives four points on each
        ' axis.
        script = script & vbTab & "NumOfPoints = Rhino.GetString(""Select number of edit points"", ""four"", arrItems)" & ChrW(13) & ChrW(10)
        script = script & vbTab & "If Not IsNull(NumOfPoints) Then" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & "Dim strCommandText, NumToExe" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & "" & ChrW(13) & ChrW(10)
        ' Each word maps to its number, for example "five" gives 5. The Case texts must match the
        ' list entries exactly, or the pick leaves NumToExe unset.
        script = script & vbTab & vbTab & "Select Case NumOfPoints" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case ""one""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 1" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case ""two""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 2" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case""three""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 3" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case ""four""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 4" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case ""five""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 5" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case ""six""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 6" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case ""seven""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 7" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case ""eight""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 8" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case ""nine""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 9" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case ""ten""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 10" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case ""eleven""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 11" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case ""twelve""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 12" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case ""thirteen""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 13" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case ""fourteen""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 14" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case ""fifteen""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 15" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & "Case ""sixteen""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = 16" & ChrW(13) & ChrW(10)
        ' "custom" asks for the count itself, and Escape there ends the command.
        script = script & vbTab & vbTab & vbTab & "Case ""custom""" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "NumToExe = Rhino.GetInteger(""Number of edit points"", 4)" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & vbTab & vbTab & "If IsNull(NumToExe) Then Exit Sub" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & "End Select" & ChrW(13) & ChrW(10)
        script = script & vbTab & vbTab & "" & ChrW(13) & ChrW(10)
        ' The one count is repeated for X, Y and Z, so "six" yields XPointCount=6 YPointCount=6
        ' ZPointCount=6, with degree 3 on every axis. "!" cancels any running command, and "pause"
        ' hands control to the user at that prompt.
        script = script & vbTab & vbTab & "strCommandText = ""! _CageEdit pause B World XDegree=3 YDegree=3 ZDegree=3 XPointCount="" & NumToExe & "" YPointCount="" & NumToExe & "" ZPointCount="" & NumToExe & "" enter enter""" & vbTab & ChrW(13) & ChrW(10)
        script = script & " " & ChrW(13) & ChrW(10)
        ' Rhino.Command runs the built text as if it were typed at the command line.
        script = script & vbTab & vbTab & "Rhino.Command strCommandText" & vbTab & ChrW(13) & ChrW(10)
        script = script & vbTab & "End If" & ChrW(13) & ChrW(10)
        script = script & vbTab & "" & ChrW(13) & ChrW(10)
        script = script & "End Sub" & ChrW(13) & ChrW(10)
        script = script & ")"

        RMA.Rhino.RhUtil.RhinoApp().RunScript(script, 0)

        Return RMA.Rhino.IRhinoCommand.result.success
    End Function

End Class
