/*
 * Sets up licensing when the add-in loads and prints a version banner on the command line. Init
 * runs ActivateProducts first, which activates the helper libraries and builds the License object
 * that the renumber command checks later. Shutdown is the matching unload hook called from
 * Terminate.
 */
using System;
using System.Runtime.CompilerServices;
using Bricscad.ApplicationServices;

namespace AlviRio
{
    public partial class StartUp
    {
        #region import

        static Nullable<bool> databaseIsReady = null;
        static Bricscad.ApplicationServices.Document activedoc;
        /// <summary>
        /// ActivateProducts fills this during Init, and the renumber command reads it through
        /// StartUp.License, so it stays null until the host has called Initialize.
        /// </summary>
        internal static License License;
        #endregion


        #region Startup and Shutdown Methods

        public static bool reactorEnabled = false;
        private static bool showGetStarteditor = false;

        public static void Init() //See module with startup externsion app interface
        {
            ActivateProducts();
            // The banner is written through the active document's editor, so it appears only when
            // a document is open at load time.
            if (PELREDEX_AutoCAD.Commons1.ThisDocument() != null)
            {
                WriteStartupBanner();
            }
        }


        internal static void Shutdown() 
        {
        }

        #endregion

        #region version license ids

        internal static void WriteStartupBanner()
        {
            PELREDEX_AutoCAD.Commons1.ThisEditor().WriteMessage(message: "\nLoaded version: " + GetAssemblyInfo().ProductName + " V" + GetAssemblyInfo().Version.ToString() + " By: " + GetAssemblyInfo().CompanyName +" (Requires 'SHEETLIST' as associated SheetSet to run)\nEnter command: SheetSetRenumberSetup to run associated to the project");
        }

        internal static void ActivateProducts()
        {
            PELREDEX_AutoCAD.Commons1.Activate(@"FENROTOR_Licensing.dll");
            PELREDEX_AutoCAD.Commons2.Activate(@"FENROTOR_Licensing.dll");
            AutoCAD_SheetSet.SheetSet.Activate(@"FENROTOR_Licensing.dll", "error");
            // The product folder, name and version all come from this assembly's metadata. The
            // trial is set to days with a limit of 30.
            var licOptions = new LicenseOptions();
            {
                licOptions.AppPath = GetAssemblyInfo().DirectoryPath;
                licOptions.iCode = "000";
                licOptions.ProductName = GetAssemblyInfo().ProductName;
                licOptions.ProductVersion = GetAssemblyInfo().Version;
                licOptions.AcadAppCOM = Bricscad.ApplicationServices.Application.AcadApplication;
                licOptions.SpecialKey = "000";
                licOptions.TrialMode = License.TrialMode.Days;
                licOptions.TrialLimit = 30;
            }

            License = License.NewLicense(licOptions, @"FENROTOR_Licensing.dll");
        }

        internal static Microsoft.VisualBasic.ApplicationServices.AssemblyInfo GetAssemblyInfo()
        {
            // A new AssemblyInfo is built on each call, so the banner reads the assembly metadata
            // three times.
            return new Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(System.Reflection.Assembly.GetExecutingAssembly());
        }
        #endregion

    }
}
