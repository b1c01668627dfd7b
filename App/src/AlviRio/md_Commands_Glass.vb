' Adds two AutoCAD commands that renumber the sheets of a sheet set. The setup command asks for
' two property names and stores them in the application settings, so it should run before the
' renumber command relies on them. The renumber command checks the AutoCAD version and the
' license, then uses the drawing's associated sheet set file or asks for one. It writes the sheet
' count into the first matching sheet set custom property. It then numbers each sheet in order,
' writing into a matching sheet custom property or, failing that, a built-in sheet field chosen by
' the stored name.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports System.IO
Imports System.Windows.Forms
Imports JTBW_AutoCAD
Imports EncodedStrings
Imports Autodesk.AutoCAD.GraphicsInterface
Imports Autodesk.AutoCAD.Geometry
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Core.Application


Namespace AlviRio
Public Class md_Commands_Glass

    ''' <summary>
    ''' The renumber command goes on only when CheckLicenseOrTrial returns exactly this level
    ''' string.
    ''' </summary>
    Private Shared LicenseActivatedLevel As String = StringTable.GetText27()
    ''' <summary>
    ''' While True, the command exits when the associated sheet set file is missing, and it uses an
    ''' existing associated file without the keyword prompt.
    ''' </summary>
    Shared Testmode As Boolean = True

    <CommandMethod("JTBWPLUGINS", "SheetSetRenumberSetup", CommandFlags.Modal)> _
    Public Shared Sub cmdSheetSetRenumberSetup()
        ' For each prompt, OK stores the answer and None keeps the current setting. Any other
        ' status, such as a cancel, returns before Save, so nothing is persisted.
        Dim pso As New PromptStringOptions(StringTable.GetText28())
        pso.AllowSpaces = True
        pso.DefaultValue = Global.My.Settings.TotalSheets
        Dim ed = Commons1.ThisEditor
        Dim pr = ed.GetString(pso)
        If pr.Status = PromptStatus.OK Then
            Global.My.Settings.TotalSheets = pr.StringResult
        ElseIf pr.Status <> PromptStatus.None Then
            Return
        End If
        pso.Message = StringTable.GetText29()
        pso.DefaultValue = Global.My.Settings.SheetNumber
        pr = ed.GetString(pso)
        If pr.Status = PromptStatus.OK Then
            Global.My.Settings.SheetNumber = pr.StringResult
        ElseIf pr.Status <> PromptStatus.None Then
            Return
        End If
        Global.My.Settings.Save()
    End Sub

    <CommandMethod("JTBWPLUGINS", "SheetSetRenumber", CommandFlags.Modal)> _
    Public Shared Sub cmdSheetSetRenumber()
        Dim ed = Commons1.ThisEditor()
        ' Only versions whose first four characters parse to 25.1 or less pass. For example, 24.3
        ' and 25.0 pass and 25.2 fails.
        If ValidCadVersion(25.1) = False Then
            MessageBox.Show(StringTable.GetText30(), StringTable.GetText31(), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Return
        End If
        Dim ls As License = StartUp.License
        Dim quiet As Boolean = False
        Dim daysLeft As Integer = 0
        If ls.CheckLicenseOrTrial(quiet, daysLeft, False) <> LicenseActivatedLevel Then
            ed.WriteMessage(StringTable.GetText62())
            Exit Sub
        End If
        ' The GetText24 value acts as the marker for "no file chosen yet". Later steps test for it
        ' to decide whether to show the file dialog.
        Dim ssfilename As String = Commons2.GetAssociatedSheetSetPath(Commons1.ThisDatabase(), Nothing)
        If ssfilename <> StringTable.GetText24() Then
            If System.IO.File.Exists(ssfilename) = False Then
                ed.WriteMessage(StringTable.GetText32() & ssfilename & StringTable.GetText33())
                ssfilename = StringTable.GetText24()
                ' ssfilename is reset first so that, with Testmode False, the user can pick a file
                ' in the dialog instead.
                If Testmode Then Exit Sub
            ElseIf Testmode = False Then
                ed.WriteMessage(StringTable.GetText34() & ssfilename)
                Dim pko As New PromptKeywordOptions(StringTable.GetText35())
                pko.AllowNone = True
                pko.Keywords.Add(StringTable.GetText36())
                pko.AppendKeywordsToMessage = True
                Dim pkr As PromptResult = ed.GetKeywords(pko)
                If pkr.Status = PromptStatus.OK Then
                    ' A reply equal to the GetText37 keyword discards the associated file, which
                    ' forces the dialog. A None reply keeps the associated file.
                    If pkr.StringResult = StringTable.GetText37() Then ssfilename = StringTable.GetText24()
                ElseIf pkr.Status <> PromptStatus.None Then
                    Return
                End If
            End If
        End If
        Try
            Dim openFileDialog1 As New OpenFileDialog()
            openFileDialog1.Filter = StringTable.GetText38()
            openFileDialog1.FilterIndex = 0
            openFileDialog1.Title = StringTable.GetText39()
            openFileDialog1.RestoreDirectory = True
            openFileDialog1.Multiselect = False

            ' OrElse short-circuits, so the dialog opens only when no file path is known yet.
            If ssfilename <> StringTable.GetText24() OrElse openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                If ssfilename = StringTable.GetText24() Then ssfilename = openFileDialog1.FileName
                ed.WriteMessage(StringTable.GetText40() & ssfilename)
                Dim sheetSetDoc As New AutoCAD_SheetSet.SheetSet(ssfilename)

                Dim totalSheets As Integer = sheetSetDoc.SheetsCount()
                ed.WriteMessage(StringTable.GetText41() & totalSheets.ToString())
                ed.WriteMessage(StringTable.GetText42() & Global.My.Settings.TotalSheets)
                Dim bUpdated As Boolean = False
                For Each cp As AutoCAD_SheetSet.CustomProp In sheetSetDoc.SheetSetCustomProps.Values
                    ' Like treats the stored name as a pattern, so wildcards such as * or ? can
                    ' match. Upper-casing both sides makes the match case-insensitive. Exit For
                    ' means only the first matching property is updated.
                    If (cp.propName.ToUpper Like Global.My.Settings.TotalSheets.ToUpper) Then
                        cp.propValue = totalSheets.ToString()
                        ed.WriteMessage(StringTable.GetText43() & cp.propName)
                        bUpdated = True
                        Exit For
                    End If
                Next
                If bUpdated = False Then ed.WriteMessage(StringTable.GetText44())
                ed.WriteMessage(StringTable.GetText45())
                ' With no sheets, the numbering is skipped, but the sheet set is still saved
                ' below.
                If totalSheets > 0 Then
                    ed.WriteMessage(StringTable.GetText46() & Global.My.Settings.SheetNumber)
                    Dim iSheetNumber As Integer = 0
                    ' The counter rises only for items that cast to Sheet, so other items take no
                    ' number. Numbers follow the AllItems enumeration order, so the third sheet
                    ' found gets "3".
                    For Each sht In sheetSetDoc.AllItems.Values
                        Dim sht2 = TryCast(sht, AutoCAD_SheetSet.Sheet)
                        If sht2 IsNot Nothing Then
                            iSheetNumber += 1
                            ed.WriteMessage(StringTable.GetText47() & sht2.Title & StringTable.GetText48())
                            ' bUpdated is reset for each sheet, so a match on an earlier sheet
                            ' cannot hide a missing property on this one.
                            bUpdated = False
                            For Each cp As AutoCAD_SheetSet.CustomProp In sht2.SheetCustomProps.Values
                                If (cp.propName.ToUpper Like Global.My.Settings.SheetNumber.ToUpper) Then
                                    cp.propValue = iSheetNumber.ToString()
                                    ed.WriteMessage(cp.propName & StringTable.GetText49() & iSheetNumber.ToString())
                                    bUpdated = True
                                    Exit For
                                End If
                            Next
                            If bUpdated = False Then
                                ed.WriteMessage(StringTable.GetText50())
                                ' This fallback runs only when no custom property matched. It
                                ' compares the whole upper-cased setting, without wildcards,
                                ' against the built-in field names, and two names both map to
                                ' Number.
                                Select Case Global.My.Settings.SheetNumber.ToUpper()
                                    Case StringTable.GetText51(), StringTable.GetText52() : bUpdated = True : sht2.Number = iSheetNumber.ToString()
                                    Case StringTable.GetText53() : bUpdated = True : sht2.Title = iSheetNumber.ToString()
                                    Case StringTable.GetText54() : bUpdated = True : sht2.Description = iSheetNumber.ToString()
                                    Case StringTable.GetText55() : bUpdated = True : sht2.Purpose = iSheetNumber.ToString()
                                    Case StringTable.GetText56() : bUpdated = True : sht2.Category = iSheetNumber.ToString()
                                    Case StringTable.GetText57() : bUpdated = True : sht2.Revision = iSheetNumber.ToString()
                                End Select
                                If bUpdated Then ed.WriteMessage(StringTable.GetText58() & Global.My.Settings.SheetNumber & StringTable.GetText49() & iSheetNumber.ToString())
                            End If
                            If bUpdated = False Then ed.WriteMessage(StringTable.GetText59())
                        End If
                    Next
                End If
                ' The save runs whenever a file was opened, even when nothing matched. Any
                ' exception from loading, updating or saving is reported by the Catch block.
                sheetSetDoc.Save(False, Nothing)
            End If
        Catch ex As System.Exception
            ed.WriteMessage(StringTable.GetText60())
            MessageBoxShow(StringTable.GetText61() & ex.Message)
        End Try
    End Sub

    Public Shared Function ValidCadVersion(ByVal maxversion As Double) As Boolean
        Dim cadver As Boolean = False
        Dim vercad = acApp.GetSystemVariable(StringTable.GetText63())
        Dim m As Double
        ' Only the first four characters of the version variable are parsed. A null value or text
        ' that does not parse leaves the result False.
        If vercad IsNot Nothing AndAlso Double.TryParse(vercad.ToString.Substring(0, 4), m) AndAlso m <= maxversion Then cadver = True
        Return cadver
    End Function


    ''' <summary>
    ''' The message always goes to the command line. A dialog titled with the product name is added
    ''' unless logonly is True.
    ''' </summary>
    Public Shared Sub MessageBoxShow(ByVal Msg As String, Optional ByVal logonly As Boolean = False)
        ' one replacement to handle logfile usage and messagebox usage.
        Commons1.ThisEditor().WriteMessage(StringTable.GetText47() & Msg)
        If logonly Then Exit Sub
        MessageBox.Show(Msg, Global.My.Application.Info.ProductName)
    End Sub
End Class
End Namespace
