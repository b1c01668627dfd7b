// Stand-in for the CAD host's .NET API, under both names that the two parts use (AutoCAD's for the
// VB part, BricsCAD's for the C# part), over the one state of CadHost.Host. Only the members the
// parts call. See README.md.
namespace Autodesk.AutoCAD.Runtime
{
    public enum CommandFlags { Modal = 0 }

    public interface IExtensionApplication : CadHost.IExtensionApplication { }

    public class CommandMethodAttribute : CadHost.CommandMethod
    {
        public CommandMethodAttribute(string group, string globalName, CommandFlags flags) : base(group, globalName) { }
    }
}

namespace Autodesk.AutoCAD.EditorInput
{
    public enum PromptStatus { OK = CadHost.Status.OK, None = CadHost.Status.None, Cancel = CadHost.Status.Cancel }

    public class PromptResult : CadHost.PromptResult
    {
        public PromptStatus Status => (PromptStatus)Code;
    }

    public class PromptStringOptions : CadHost.PromptStringOptions
    {
        public PromptStringOptions(string message) : base(message) { }
    }

    public class PromptKeywordOptions : CadHost.PromptKeywordOptions
    {
        public PromptKeywordOptions(string message) : base(message) { }
    }

    public class Editor : CadHost.Editor<PromptResult> { }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    public class Database : CadHost.Database { }
}

namespace Autodesk.AutoCAD.ApplicationServices
{
    public class Document : CadHost.Document<EditorInput.Editor, DatabaseServices.Database> { }

    public class DocumentCollection : CadHost.DocumentCollection<Document> { }
}

namespace Autodesk.AutoCAD.ApplicationServices.Core
{
    public static class Application
    {
        public static DocumentCollection DocumentManager { get; } = new DocumentCollection();

        public static object GetSystemVariable(string name) => CadHost.Host.GetSystemVariable(name);
    }
}

namespace Teigha.Runtime
{
    public enum CommandFlags { Modal = 0 }

    public interface IExtensionApplication : CadHost.IExtensionApplication { }

    public class CommandMethodAttribute : CadHost.CommandMethod
    {
        public CommandMethodAttribute(string group, string globalName, CommandFlags flags) : base(group, globalName) { }
    }
}

namespace Teigha.DatabaseServices
{
    public class Database : CadHost.Database { }
}

namespace Bricscad.EditorInput
{
    public enum PromptStatus { OK = CadHost.Status.OK, None = CadHost.Status.None, Cancel = CadHost.Status.Cancel }

    public class PromptResult : CadHost.PromptResult
    {
        public PromptStatus Status => (PromptStatus)Code;
    }

    public class PromptStringOptions : CadHost.PromptStringOptions
    {
        public PromptStringOptions(string message) : base(message) { }
    }

    public class PromptKeywordOptions : CadHost.PromptKeywordOptions
    {
        public PromptKeywordOptions(string message) : base(message) { }
    }

    public class Editor : CadHost.Editor<PromptResult> { }
}

namespace Bricscad.ApplicationServices
{
    public class Document : CadHost.Document<EditorInput.Editor, Teigha.DatabaseServices.Database> { }

    public class DocumentCollection : CadHost.DocumentCollection<Document> { }

    public static class Application
    {
        public static DocumentCollection DocumentManager { get; } = new DocumentCollection();

        /// <summary>The host's COM application object; there is no COM here, so there is none.</summary>
        public static object AcadApplication => null;

        public static object GetSystemVariable(string name) => CadHost.Host.GetSystemVariable(name);
    }
}
