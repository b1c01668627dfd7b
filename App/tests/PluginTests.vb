Imports System.IO
Imports CadHost
Imports EncodedStrings
Imports Xunit

''' <summary>Loads AlviRio.dll and then App.dll once, as the host does, and runs their commands with answers at their prompts.</summary>
Friend Module Plugin
    Sub New()
        Dim folder = Path.GetDirectoryName(GetType(StringTable).Assembly.Location)
        Host.Out = New StringWriter()
        Host.Load(Path.Combine(folder, "AlviRio.dll"))
        Host.Load(Path.Combine(folder, "App.dll"))
    End Sub

    Friend Function Run(command As String, answers As String) As String
        Host.In = New StringReader(answers)
        Return Capture(Sub() Host.Run(command))
    End Function

    Friend Function Capture(action As Action) As String
        Dim output As New StringWriter()
        Host.Out = output
        action()
        Return output.ToString()
    End Function
End Module

Public Class SetupTests
    Implements IDisposable

    ReadOnly total As String = Global.My.MySettings.Default.TotalSheets
    ReadOnly number As String = Global.My.MySettings.Default.SheetNumber

    Public Sub Dispose() Implements IDisposable.Dispose
        Global.My.MySettings.Default.TotalSheets = total
        Global.My.MySettings.Default.SheetNumber = number
        Global.My.MySettings.Default.Save()
    End Sub

    <Fact>
    Public Sub Both_answers_are_kept_and_saved()
        Plugin.Run("SheetSetRenumberSetup", "Total Count" & vbLf & "Index" & vbLf)
        Global.My.MySettings.Default.Reload()
        Assert.Equal("Total Count", Global.My.MySettings.Default.TotalSheets)
        Assert.Equal("Index", Global.My.MySettings.Default.SheetNumber)
    End Sub

    <Fact>
    Public Sub Enter_keeps_the_stored_label()
        Plugin.Run("SheetSetRenumberSetup", "Kept" & vbLf & "First" & vbLf)
        Plugin.Run("SheetSetRenumberSetup", vbLf & "Second" & vbLf)
        Global.My.MySettings.Default.Reload()
        Assert.Equal("Kept", Global.My.MySettings.Default.TotalSheets)
        Assert.Equal("Second", Global.My.MySettings.Default.SheetNumber)
    End Sub

    <Fact>
    Public Sub Escape_at_the_second_prompt_ends_without_saving()
        Plugin.Run("SheetSetRenumberSetup", "Saved" & vbLf & "Saved" & vbLf)
        Plugin.Run("SheetSetRenumberSetup", "Unsaved" & vbLf)
        Assert.Equal("Unsaved", Global.My.MySettings.Default.TotalSheets)
        Global.My.MySettings.Default.Reload()
        Assert.Equal("Saved", Global.My.MySettings.Default.TotalSheets)
    End Sub
End Class

Public Class RenumberTests
    <Fact>
    Public Sub A_supported_host_ends_at_the_licence_message()
        Assert.Equal(StringTable.GetText62(), Plugin.Run("SheetSetRenumber", ""))
    End Sub

    <Theory>
    <InlineData("24.3s (LMS Tech)", True)>
    <InlineData("25.1s (LMS Tech)", True)>
    <InlineData("25.2s (LMS Tech)", False)>
    Public Sub ValidCadVersion_accepts_releases_up_to_the_bound(acadver As String, valid As Boolean)
        Environment.SetEnvironmentVariable("ACADVER", acadver)
        Try
            Assert.Equal(valid, Global.AlviRio.md_Commands_Glass.ValidCadVersion(25.1))
        Finally
            Environment.SetEnvironmentVariable("ACADVER", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub MessageBoxShow_logonly_writes_to_the_command_line_only()
        Dim output = Plugin.Capture(Sub() Global.AlviRio.md_Commands_Glass.MessageBoxShow("Disk full", True))
        Assert.Equal(StringTable.GetText47() & "Disk full", output)
    End Sub
End Class
