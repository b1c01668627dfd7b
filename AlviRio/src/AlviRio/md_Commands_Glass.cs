/*
 * Defines two commands for numbering the sheets of a sheet set. SheetSetRenumberSetup asks for two
 * custom property labels and keeps them in user settings. SheetSetRenumber then checks the CAD
 * version and the license and picks the associated .dst file or one chosen by the user. It writes
 * the sheet count into the project property whose name matches the first label, and writes a
 * running number into each sheet's property matching the second label, falling back to a built-in
 * sheet field. Finally it saves the file. Until setup has been run, the default labels from
 * settings apply.
 */
using System;
using System.Runtime.CompilerServices;
using PELREDEX_AutoCAD;
using Teigha.Runtime;
using Bricscad.EditorInput;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace AlviRio
{

    public class md_Commands_Glass
    {
        /// <summary>
        /// This is compared case-sensitively with the string the license check returns, and only an
        /// exact match lets the renumber command run.
        /// </summary>
        static string mykeyword = "FENROTOR_renumbering";
        private static bool hitwindow = false;

        /// <summary>
        /// While true, a missing associated sheet set ends the command and a found one is used
        /// without asking. While false, the user gets the file dialog in both cases unless they
        /// keep the found file.
        /// </summary>
        private static bool Testmode = true;

        [CommandMethod("JTBWPLUGINS", "SheetSetRenumberSetup", CommandFlags.Modal)]
        public static void cmdSheetSetRenumberSetup()
        {
            // Get the total flag meta
            var promptStringOptions1 = new PromptStringOptions(message: "\nEnter meta data label attribute for SheetSet project custom meta that records total sheets count (SHEET-TOTAL):");
            promptStringOptions1.AllowSpaces = true;
            // The stored label is offered as the default, so pressing Enter keeps it unchanged.
            promptStringOptions1.DefaultValue = My.MySettingsProperty.Settings.TotalSheets;

            Editor editor = PELREDEX_AutoCAD.Commons1.ThisEditor();

            var _Result = editor.GetString(promptStringOptions1);
            // OK stores the typed label. None keeps the old one. Any other status, such as a
            // cancel, ends the command before Save, so nothing from this run is persisted.
            if (_Result.Status == Bricscad.EditorInput.PromptStatus.OK)
            {
                My.MySettingsProperty.Settings.TotalSheets = _Result.StringResult;
            }
            else if (_Result.Status != Bricscad.EditorInput.PromptStatus.None)
            {
                return;
            }

            // Get the index flag meta
            promptStringOptions1.Message = "\nEnter meta data label attribute for SheetSet project custom meta that stores next numbered index (SHEET-INDEX):";
            promptStringOptions1.DefaultValue = My.MySettingsProperty.Settings.SheetNumber;

            _Result = editor.GetString(promptStringOptions1);
            // A cancel at this second prompt still leaves the first answer set in memory for the
            // session, but it is not saved because Save is skipped.
            if (_Result.Status == Bricscad.EditorInput.PromptStatus.OK)
            {
                My.MySettingsProperty.Settings.SheetNumber = _Result.StringResult;
            }
            else if (_Result.Status != Bricscad.EditorInput.PromptStatus.None)
            {
                return;
            }

            // Both labels reach the user-scoped settings store only here, after both prompts have
            // finished.
            My.MySettingsProperty.Settings.Save();
        }

        [CommandMethod("JTBWPLUGINS", "SheetSetRenumber", CommandFlags.Modal)]
        public static void cmdSheetSetRenumber()
        {
            var editor = PELREDEX_AutoCAD.Commons1.ThisEditor();

            // Only CAD versions up to 25 pass. For example, an ACADVER starting "24.1" parses to
            // 24.1, which is at most 25, so the command goes on. One starting "26.0" is refused
            // with a message box.
            if (!ValidCadVersion(25d))
            {
                MessageBox.Show("This version of CAD is not supported anymore, update CAD to use the plugins!", "CAD Version Expired", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                return;
            }

            // Run the license validator

            var lic = StartUp.License;
            var hitLic = false;

            var macc = 0;

            // The result is a string rather than a flag, and anything other than the exact keyword
            // leads to the license message at the end of this method.
            var licok = lic.CheckLicenseOrTrial(hitLic, ref macc, false);
            if (string.Compare(licok, mykeyword, false) == 0)

            {
                // Throughout this method, the string "error" marks that no sheet set path has been
                // chosen yet, and any other value is treated as a file path.
                var sheetsetFilePath = PELREDEX_AutoCAD.Commons2.GetAssociatedSheetSetPath(PELREDEX_AutoCAD.Commons1.ThisDatabase(), null);

                // Time to de-hard-code the sheetset, but use it if it exists
                if (string.Compare(sheetsetFilePath, "error", false) != 0)
                {
                    if (!File.Exists(sheetsetFilePath))
                    {
                        editor.WriteMessage("\nUnfortunately association sheetset file (.dst) not found: " + sheetsetFilePath + "\n\nSelect manual option to pick another sheetset");
                        sheetsetFilePath = "error";
                        if (Testmode)
                        {
                            return;
                        }
                    }
                    else if (!Testmode)
                    {
                        editor.WriteMessage("\nSheetSet file in association with drawing file found: " + sheetsetFilePath);
                        var promptKeywordOptions1 = new PromptKeywordOptions(message: "\nSelect associated file?");
                        promptKeywordOptions1.AllowNone = true;
                        promptKeywordOptions1.Keywords.Add("Yes");
                        promptKeywordOptions1.AppendKeywordsToMessage = true;
                        // Answering Yes sets the path back to the marker so that the file dialog
                        // opens. Pressing Enter keeps the associated file, and a cancel ends the
                        // command.
                        var _Result = editor.GetKeywords(promptKeywordOptions1);
                        if (_Result.Status == Bricscad.EditorInput.PromptStatus.OK)
                        {
                            if (_Result.StringResult == "Yes")
                            {
                                sheetsetFilePath = "error";
                            }
                        }
                        else if (_Result.Status != Bricscad.EditorInput.PromptStatus.None)
                        {
                            return;
                        }


                    }
                }


                // User pick the sheet set
                try
                {
                    var openFileDialog = new OpenFileDialog();
                    openFileDialog.Filter = "Autodesk Sheet Set Files (*.dst)|*.dst";
                    openFileDialog.FilterIndex = 0;
                    openFileDialog.Title = "Pick Sheet Set File to Renumber";
                    openFileDialog.RestoreDirectory = true;
                    openFileDialog.Multiselect = false;
                    // The || short-circuits, so when a path is already set the dialog is never
                    // shown. Otherwise the dialog runs, and cancelling it skips all processing and
                    // saving.
                    if (string.Compare(sheetsetFilePath, "error", false) != 0 || openFileDialog.ShowDialog() == DialogResult.OK)
                    {
                        // go for it
                        if (string.Compare(sheetsetFilePath, "error", false) == 0)
                        {
                            sheetsetFilePath = openFileDialog.FileName;
                        }
                        editor.WriteMessage("\nSelected Sheet Set to update: " + sheetsetFilePath);

                        var sheetSet1 = new AutoCAD_SheetSet.SheetSet(sheetsetFilePath);
                        // This count, written as text, becomes the value of the project property
                        // matched below.
                        var total_sheets = sheetSet1.SheetsCount();
                        editor.WriteMessage(message: "Total sheets found: " + total_sheets.ToString());
                        editor.WriteMessage(message: "Processing total sheets meta:" + My.MySettingsProperty.Settings.TotalSheets);
                        var foundlabel = false;
                        foreach (var atts in sheetSet1.SheetSetCustomProps.Values)
                        {
                            // The setting is used as a Visual Basic Like pattern, so wildcards
                            // such as * or ? in it match many names. Both sides are upper-cased,
                            // so case is ignored. Only the first matching property is updated.
                            if (Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(atts.propName.ToUpper(), My.MySettingsProperty.Settings.TotalSheets.ToUpper(), Microsoft.VisualBasic.CompareMethod.Binary))
                            {
                                atts.propValue = total_sheets.ToString();
                                editor.WriteMessage("Updated: " + atts.propName);
                                foundlabel = true;
                                break;
                            }
                        }
                        if (!foundlabel)
                        {
                            editor.WriteMessage("\nCustom meta project data not matched\n");
                        }
                        editor.WriteMessage("\n");
                        // With no sheets the renumber loop is skipped, but the file is still saved
                        // with the updated total.
                        if (total_sheets > 0)
                        {
                            editor.WriteMessage(message: "Processing sheets renumbering, sheet value export label: " + My.MySettingsProperty.Settings.SheetNumber);
                            var sheet_renumbered = 0;
                            // Sheets are numbered in the order AllItems yields them. Items that
                            // are not Sheet objects are passed over and do not advance the
                            // counter.
                            foreach (var item in sheetSet1.AllItems.Values)
                            {
                                var this_sheet = item as AutoCAD_SheetSet.Sheet;
                                if (this_sheet != null)
                                {
                                    // The counter is incremented before use, so the first sheet
                                    // gets 1 and, for example, the third sheet found writes "3".
                                    sheet_renumbered++;

                                    editor.WriteMessage("Processing sheet title: " + this_sheet.Title + "...\n");
                                    foundlabel = false;
                                    foreach (var atts in this_sheet.SheetCustomProps.Values)
                                    {
                                        // The same upper-cased Like match as for the total is used
                                        // here, and the first matching sheet property wins.
                                        if (Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(atts.propName.ToUpper(), My.MySettingsProperty.Settings.SheetNumber.ToUpper(), Microsoft.VisualBasic.CompareMethod.Binary))
                                        {
                                            atts.propValue = sheet_renumbered.ToString();
                                            editor.WriteMessage(atts.propName + "," + sheet_renumbered.ToString());
                                            foundlabel = true;
                                            break;
                                        }
                                    }

                                    if (!foundlabel)
                                    {

                                        editor.WriteMessage("\nCustom meta sheet data not matched\n");

                                        // hardward force incase they use the defaults in the CAD standard prop set

                                        string extract = My.MySettingsProperty.Settings.SheetNumber.ToUpper();
                                        // When no custom property matches, the label itself
                                        // selects a built-in sheet field. For example, a setting
                                        // of "sheet_number" upper-cases to SHEET_NUMBER, and the
                                        // third sheet's Number becomes "3". A label outside these
                                        // cases leaves foundlabel false.
                                        switch (extract)
                                        {
                                            case "SHEET-NUMBER":
                                            case "SHEET NUMBER":
                                            case "SHEET_NUMBER":
                                                {
                                                    foundlabel = true;
                                                    this_sheet.Number = sheet_renumbered.ToString();
                                                    break;
                                                }

                                            case "SHEET-TITLE":
                                            case "SHEET TITLE":
                                            case "SHEET_TITLE":
                                                {
                                                    foundlabel = true;
                                                    this_sheet.Title = sheet_renumbered.ToString();
                                                    break;
                                                }

                                            case "SHEET-DESC":
                                            case "SHEET DESC":
                                            case "SHEET_DESC":
                                                {
                                                    foundlabel = true;
                                                    this_sheet.Description = sheet_renumbered.ToString();
                                                    break;
                                                }

                                            case "SHEET-CATEGORY":
                                            case "SHEET CATEGORY":
                                            case "CATEGORY":
                                                {
                                                    foundlabel = true;
                                                    this_sheet.Category = sheet_renumbered.ToString();
                                                    break;
                                                }

                                            case "SHEET-PURPOSE":
                                            case "SHEET PURPOSE":
                                            case "PURPOSE":
                                                {
                                                    foundlabel = true;
                                                    this_sheet.Purpose = sheet_renumbered.ToString();
                                                    break;
                                                }

                                            case "REVISION":
                                                {
                                                    foundlabel = true;
                                                    this_sheet.Revision = sheet_renumbered.ToString();
                                                    break;
                                                }
                                        }

                                        if (foundlabel)
                                        {
                                            editor.WriteMessage("Default label match: " + My.MySettingsProperty.Settings.SheetNumber + "," + sheet_renumbered.ToString());
                                        }
                                    }

                                    // This is reached only when neither a custom property nor a
                                    // built-in label matched, so this sheet keeps its previous
                                    // values.
                                    if (!foundlabel)
                                    {
                                        editor.WriteMessage("\nDefault core count label no matched\n");
                                    }

                                }

                            }
                        }

                        editor.WriteMessage("\nSaving:\n Sheet set file...\n");

                        sheetSet1.Save(false, null); // we want to over-write the old sheet set file as the user wants the new stuff
                    }


                }
                catch (System.Exception ex)
                {
                    // Any exception from the dialog or the sheet set work ends processing here and
                    // is reported both on the command line and in a message box.
                    editor.WriteMessage(message: "\nError");
                    MessageBoxShow(Msg: "Error:" + ex.Message);
                }
            }
            else
            {
                // This runs whenever the license check result does not equal the keyword exactly.
                editor.WriteMessage("License problem, and trial limit reached. Operation stopped.");
            }
        }

        /// <summary>
        /// Returns true only when the first four characters of ACADVER parse as a number no greater
        /// than maxversion. A null value or a prefix that does not parse gives false.
        /// </summary>
        public static bool ValidCadVersion(double maxversion)
        {
            var retval = false;

            object apver = Bricscad.ApplicationServices.Application.GetSystemVariable("acadver");
            if (apver != null && double.TryParse(apver.ToString().Substring(0, 4), out double cad_version_num) && cad_version_num <= maxversion)
            {
                retval = true;
            }

            return retval;
        }
        /// <summary>
        /// The message always goes to the command line with an "Error:" prefix. logonly suppresses
        /// only the message box, which is titled with the product name.
        /// </summary>
        public static void MessageBoxShow(string Msg, bool logonly = false)
        {
            PELREDEX_AutoCAD.Commons1.ThisEditor().WriteMessage("\nError:" + Msg);
            if (!logonly)
            {
                MessageBox.Show(Msg, StartUp.GetAssemblyInfo().ProductName);
            }
        }

    }

}
