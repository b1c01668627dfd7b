// Stand-in for the CAD host program (AutoCAD / BricsCAD), which cannot be had here. It is not a
// CAD system: it keeps one open drawing and one command line, loads plug-ins as NETLOAD does, runs
// their commands and answers their prompts from standard input. See README.md.
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.ExceptionServices;

namespace CadHost
{
    public static class Host
    {
        public static TextReader In = Console.In;
        public static TextWriter Out = Console.Out;
        /// <summary>The open drawing, and the sheet set file it is associated with (null: none).</summary>
        public static string DrawingPath = "Drawing1.dwg";
        public static string SheetSetPath;

        static readonly Dictionary<string, MethodInfo> commands = new Dictionary<string, MethodInfo>(StringComparer.OrdinalIgnoreCase);
        static readonly List<IExtensionApplication> applications = new List<IExtensionApplication>();

        /// <summary>mono CadHost.exe PLUGIN.dll [PLUGIN.dll...] [DRAWING.dwg] [SHEETSET.dst]</summary>
        public static int Main(string[] args)
        {
            foreach (var arg in args)
            {
                var extension = Path.GetExtension(arg).ToLowerInvariant();
                if (extension == ".dwg") DrawingPath = arg;
                else if (extension == ".dst") SheetSetPath = Path.GetFullPath(arg);
            }
            foreach (var arg in args)
                if (Path.GetExtension(arg).ToLowerInvariant() == ".dll") Load(arg);

            string line;
            while ((line = Ask("\nCommand: ")) != null)
            {
                line = line.Trim();
                if (line.Length == 0) continue;
                try { Run(line); }
                catch (Exception e) { Out.WriteLine("\n" + e.GetType().Name + ": " + e.Message); }
            }
            Terminate();
            return 0;
        }

        /// <summary>Loads a plug-in: initializes its extension applications and registers its commands.</summary>
        public static void Load(string path)
        {
            var assembly = Assembly.LoadFrom(Path.GetFullPath(path));
            foreach (var type in assembly.GetTypes())
            {
                if (typeof(IExtensionApplication).IsAssignableFrom(type) && !type.IsAbstract)
                {
                    var application = (IExtensionApplication)Activator.CreateInstance(type);
                    applications.Add(application);
                    application.Initialize();
                }
                foreach (var method in type.GetMethods(BindingFlags.Public | BindingFlags.Static))
                    foreach (CommandMethod attribute in method.GetCustomAttributes(typeof(CommandMethod), false))
                        commands[attribute.GlobalName] = method;
            }
        }

        public static void Run(string command)
        {
            if (!commands.TryGetValue(command, out var method))
            {
                Out.Write("\nUnknown command \"" + command.ToUpperInvariant() + "\".");
                return;
            }
            try { method.Invoke(null, null); }
            catch (TargetInvocationException e) { ExceptionDispatchInfo.Capture(e.InnerException).Throw(); }
        }

        public static void Terminate()
        {
            foreach (var application in applications) application.Terminate();
            applications.Clear();
        }

        /// <summary>Writes a prompt and reads the answer; null at the end of input.</summary>
        internal static string Ask(string message)
        {
            Out.Write(message);
            return In.ReadLine();
        }

        public static object GetSystemVariable(string name)
        {
            if (!string.Equals(name, "ACADVER", StringComparison.OrdinalIgnoreCase))
                throw new ArgumentException("Unknown system variable: " + name);
            return Environment.GetEnvironmentVariable("ACADVER") ?? "24.3s";
        }
    }

    public interface IExtensionApplication
    {
        void Initialize();
        void Terminate();
    }

    /// <summary>The command attribute of either API name: a command is registered by its global name.</summary>
    public abstract class CommandMethod : Attribute
    {
        public string GlobalName { get; }

        protected CommandMethod(string group, string globalName)
        {
            GlobalName = globalName;
        }
    }

    public class PromptOptions
    {
        public string Message { get; set; }

        public PromptOptions(string message)
        {
            Message = message;
        }
    }

    public class PromptStringOptions : PromptOptions
    {
        public string DefaultValue { get; set; }
        public bool AllowSpaces { get; set; }

        public PromptStringOptions(string message) : base(message) { }
    }

    public class PromptKeywordOptions : PromptOptions
    {
        public bool AllowNone { get; set; }
        public bool AppendKeywordsToMessage { get; set; }
        public List<string> Keywords { get; } = new List<string>();

        public PromptKeywordOptions(string message) : base(message) { }
    }

    /// <summary>Status codes shared by both API names' PromptStatus.</summary>
    public static class Status
    {
        public const int OK = 5100, None = 5000, Cancel = -5002;
    }

    public class PromptResult
    {
        internal int Code;
        public string StringResult { get; internal set; } = "";
    }

    /// <summary>The command line: Enter answers None, the end of input Cancel.</summary>
    public class Editor<TResult> where TResult : PromptResult, new()
    {
        public TResult GetString(PromptStringOptions options)
        {
            var line = Host.Ask(options.Message);
            if (line == null) return Answer(Status.Cancel, "");
            if (line.Length == 0) return Answer(Status.None, "");
            return Answer(Status.OK, options.AllowSpaces ? line : line.Split(' ')[0]);
        }

        public TResult GetKeywords(PromptKeywordOptions options)
        {
            var message = options.AppendKeywordsToMessage ? options.Message + " [" + string.Join("/", options.Keywords) + "]: " : options.Message;
            while (true)
            {
                var line = Host.Ask(message);
                if (line == null) return Answer(Status.Cancel, "");
                if (line.Length == 0 && options.AllowNone) return Answer(Status.None, "");
                var keyword = options.Keywords.Find(k => string.Equals(k, line.Trim(), StringComparison.OrdinalIgnoreCase));
                if (keyword != null) return Answer(Status.OK, keyword);
                Host.Out.Write("\nInvalid option keyword.");
            }
        }

        public void WriteMessage(string message)
        {
            Host.Out.Write(message);
        }

        static TResult Answer(int code, string text)
        {
            return new TResult { Code = code, StringResult = text };
        }
    }

    /// <summary>The database of the open drawing.</summary>
    public class Database
    {
        public string Filename => Path.GetFullPath(Host.DrawingPath);
        internal string SheetSetPath => Host.SheetSetPath;
    }

    public class Document<TEditor, TDatabase> where TEditor : new() where TDatabase : new()
    {
        public TEditor Editor { get; } = new TEditor();
        public TDatabase Database { get; } = new TDatabase();
    }

    public class DocumentCollection<TDocument> where TDocument : new()
    {
        public TDocument MdiActiveDocument { get; } = new TDocument();
    }
}
