using PELREDEX_AutoCAD;
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Reflection;
using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using AlviRio;
using Support;

namespace AlviRio
{
    /// <summary>
    /// Entry point the CAD host calls when the add-in loads. The resolver is hooked before
    /// Init runs, so any dependency that Init touches can already be found in the
    /// shared folders.
    /// </summary>
    public partial class StartUp : Teigha.Runtime.IExtensionApplication
    {
        public void Initialize()
        {
            // Passing nulls makes Register fall back to the current AppDomain and this assembly.
            AssemblyResolver.Register(null, null);
            Init();
        }

        public void Terminate()
        {
            Shutdown();
        }
    }

    /// <summary>
    /// Public hook that lets another host attach the same resolver to its own domain and assembly.
    /// Folders added to ExtraFolders are searched last, after every fixed location.
    /// </summary>
    public class LoadSharedDlls
    {
        public static List<string> ExtraFolders = new List<string>();

        public static void Patch(AppDomain domain, Assembly exe_assembly)
        {
            AssemblyResolver.Register(domain, exe_assembly);
        }
    }
}

namespace Support
{
    /// <summary>
    /// Finds referenced DLLs that the runtime could not locate on its own. It is attached at most
    /// once per process, and the most recent Register call decides which assembly is kept.
    /// </summary>
    internal static class AssemblyResolver
    {
        private static Assembly exe_assembly;
        /// <summary>
        /// Guards against adding the handler twice. Only the first domain passed ever receives the
        /// handler, and later calls just replace the stored assembly.
        /// </summary>
        private static bool resolver_attached;

        internal static void Register(AppDomain domain = default, Assembly exe_assembly = default)
        {
            if (domain is null)
                domain = AppDomain.CurrentDomain;
            if (exe_assembly is null)
                exe_assembly = Assembly.GetExecutingAssembly();

            // Put passed assembly in shared location for resolver function
            AssemblyResolver.exe_assembly = exe_assembly;

            // Check if assembly resolver has alreaded been added?
            if (!resolver_attached)
            {
                resolver_attached = true;

                // Add assembly resolver
                domain.AssemblyResolve += ResolveAssembly;
            }
        }

        /// <summary>
        /// Returns the Program Files folder, with a trailing vbNullChar removed if the path matches
        /// it.
        /// </summary>
        private static string GetProgFilesPath()
        {
            var programFilesPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles);

            // LikeString with a pattern of one character only matches a path that is exactly that
            // single character. Substring then takes off one character, leaving an empty string.
            if (LikeOperator.LikeString(programFilesPath, Constants.vbNullChar, CompareMethod.Binary))
                programFilesPath = programFilesPath.Substring(0, programFilesPath.Length - Constants.vbNullChar.Length);

            return programFilesPath;
        }

        /// <summary>
        /// Returning null tells the runtime that this handler could not supply the assembly, so the
        /// normal load failure follows.
        /// </summary>
        private static System.Reflection.Assembly ResolveAssembly(object sender, System.ResolveEventArgs e)
        {
            var referenced_assemblies = exe_assembly.GetReferencedAssemblies();

            // Get DLL name ex: AcDbMgd
            var new_name_version_pos = e.Name.IndexOf(",");
            // The name ends at the first comma, as in "Name, Version=...". A bare name is taken whole.
            var requested_name = new_name_version_pos < 0 ? e.Name : e.Name.Substring(startIndex: 0, length: new_name_version_pos);

            System.Reflection.Assembly new_assembly;

            // Names ending in ".mgd" or ".resources" are declined at once, so no file lookup is
            // done for them.
            if (requested_name.EndsWith(".mgd"))
            {
                // MGD can't be loaded like this. 
                // It must be in the bin folder!! 
                new_assembly = null;
            }
            else if (requested_name.EndsWith(".resources")) // Language specific dll requested as side-by-side assembly failed to load
            {
                new_assembly = null;
            }
            else
            {
                // Get this assembly's folder
                var exe_path = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location);

                // Get ProgramData path: C:\ProgramData or C:\Documents and Settings\All Users\Application Data
                var data_path = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData);
                var prog_files_path = GetProgFilesPath();
                var appdata_path = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData);

                // Look in current assembly path... normal for plugins
                var dllPath = System.IO.Path.Combine(exe_path, requested_name + ".dll");
                // Search order: this assembly's folder, then DLL_Folders.txt entries, ProgramData
                // plugins, Program Files plugins, ../SideBySide, ./SideBySide, and finally
                // ExtraFolders. The first existing file wins.
                if (!System.IO.File.Exists(dllPath))
                {
                    // Look for DLL Folders file containing extra paths to search
                    var folder_line_file = System.IO.Path.Combine(exe_path, "DLL_Folders.txt");
                    if (System.IO.File.Exists(folder_line_file))
                    {
                        try
                        {
                            // The file is opened for reading only, so later lookups can open it
                            // again. The reader closes it once the lines have been read.
                            var fline_fs = new System.IO.FileStream(folder_line_file, System.IO.FileMode.Open, System.IO.FileAccess.Read);
                            var dline_fsr = new System.IO.StreamReader(fline_fs);
                            while (!dline_fsr.EndOfStream)
                            {
                                // Each line is lower-cased before substitution. Then "!" becomes
                                // Program Files and "@" becomes the roaming AppData path. For
                                // example, "!\tools" becomes "<ProgramFiles>\tools".
                                var path_lin = dline_fsr.ReadLine().Trim();

                                // Map path variables to real paths
                                path_lin = path_lin.ToLower();
                                path_lin = path_lin.Replace(Constants.vbNullChar, data_path);
                                path_lin = path_lin.Replace("!", prog_files_path);
                                path_lin = path_lin.Replace("@", appdata_path);

                                try
                                {
                                    // A missing folder or a bad path is skipped quietly and the
                                    // next line is tried.
                                    if (System.IO.Directory.Exists(path_lin))
                                    {
                                        // When nothing matches, dllPath keeps the last candidate
                                        // tried. The File.Exists checks below still catch that
                                        // case.
                                        dllPath = System.IO.Path.Combine(path_lin, requested_name + ".dll");
                                        if (System.IO.File.Exists(dllPath))
                                            // Got it so break above while loop
                                            break;
                                    }
                                }
                                catch (System.Exception)
                                {
                                }
                            }
                            dline_fsr.Close();
                        }
                        catch (System.Exception)
                        {
                            // Any failure while reading the folder file is swallowed, and the
                            // fixed locations are still searched.
                        }
                    }
                }
                if (!System.IO.File.Exists(dllPath))
                {
                    // Look in shared appdata path... normal for side-by-side assemblies
                    dllPath = System.IO.Path.Combine(data_path, "Autodesk", "ApplicationPlugins", requested_name + ".dll");
                }
                if (!System.IO.File.Exists(dllPath))
                {
                    // Look in program files path
                    dllPath = System.IO.Path.Combine(prog_files_path, "Autodesk", "ApplicationPlugins", requested_name + ".dll");
                }
                if (!System.IO.File.Exists(dllPath))
                {
                    // Look at relative SideBySide folders
                    dllPath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(exe_path), "SideBySide", requested_name + ".dll");
                }
                if (!System.IO.File.Exists(dllPath))
                {
                    // Look at relative SideBySide folders
                    dllPath = System.IO.Path.Combine(exe_path, "SideBySide", requested_name + ".dll");
                }
                if (!System.IO.File.Exists(dllPath))
                {
                    // Look any library folder paths added to static list in this class
                    foreach (var dir in LoadSharedDlls.ExtraFolders)
                    {
                        dllPath = System.IO.Path.Combine(dir, requested_name + ".dll");
                        if (System.IO.File.Exists(dllPath))
                            break;
                    }
                }

                // Load assembly if found
                if (System.IO.File.Exists(dllPath))
                {
                    // LoadFrom uses the load-from context. A DLL found here may therefore sit
                    // beside a copy of the same name loaded from another context.
                    new_assembly = System.Reflection.Assembly.LoadFrom(dllPath);
                }
                else
                {
                    new_assembly = null;
                }
            }

            return new_assembly;
        }
    }
}
