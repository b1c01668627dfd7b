// Stand-in for the helper libraries Commons1/Commons2 (not to be had), under the namespace that
// each part imports: JTBW_AutoCAD (AutoCAD API names) and PELREDEX_AutoCAD (BricsCAD API names).
// Only the members the parts call. See README.md.
namespace JTBW_AutoCAD
{
    using Autodesk.AutoCAD.ApplicationServices;
    using Autodesk.AutoCAD.ApplicationServices.Core;
    using Autodesk.AutoCAD.DatabaseServices;
    using Autodesk.AutoCAD.EditorInput;

    public static class Commons1
    {
        public static Document ThisDocument() => Application.DocumentManager.MdiActiveDocument;
        public static Editor ThisEditor() => ThisDocument().Editor;
        public static Database ThisDatabase() => ThisDocument().Database;
    }

    public static class Commons2
    {
        /// <summary>The sheet set file the drawing is associated with; the empty string for none.</summary>
        public static string GetAssociatedSheetSetPath(Database database, object options) => database.SheetSetPath ?? "";
    }
}

namespace PELREDEX_AutoCAD
{
    using Bricscad.ApplicationServices;
    using Bricscad.EditorInput;
    using Teigha.DatabaseServices;

    public static class Commons1
    {
        internal static string LicensingDll { get; private set; }

        public static Document ThisDocument() => Application.DocumentManager.MdiActiveDocument;
        public static Editor ThisEditor() => ThisDocument().Editor;
        public static Database ThisDatabase() => ThisDocument().Database;
        public static void Activate(string dll) => LicensingDll = dll;
    }

    public static class Commons2
    {
        internal static string LicensingDll { get; private set; }

        /// <summary>The sheet set file the drawing is associated with; "error" for none.</summary>
        public static string GetAssociatedSheetSetPath(Database database, object options) => database.SheetSetPath ?? "error";
        public static void Activate(string dll) => LicensingDll = dll;
    }
}
