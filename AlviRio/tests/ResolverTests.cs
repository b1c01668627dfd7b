using System;
using System.IO;
using System.Reflection;
using System.Reflection.Emit;
using Xunit;

namespace AlviRio.Tests
{
    public class ResolverTests : IDisposable
    {
        readonly string folder = Path.Combine(Path.GetTempPath(), "alvirio-" + Guid.NewGuid().ToString("n"));
        readonly string foldersFile = Path.Combine(Path.GetDirectoryName(typeof(LoadSharedDlls).Assembly.Location), "DLL_Folders.txt");

        public ResolverTests()
        {
            Directory.CreateDirectory(folder);
        }

        public void Dispose()
        {
            LoadSharedDlls.ExtraFolders.Remove(folder);
            File.Delete(foldersFile);
            Directory.Delete(folder, true);
        }

        /// <summary>Writes an empty assembly of that name into the test's folder, where the runtime does not look.</summary>
        string MakeDll(string name)
        {
            var builder = AppDomain.CurrentDomain.DefineDynamicAssembly(new AssemblyName(name), AssemblyBuilderAccess.Save, folder);
            builder.DefineDynamicModule(name, name + ".dll");
            builder.Save(name + ".dll");
            return name + ", Version=0.0.0.0, Culture=neutral, PublicKeyToken=null";
        }

        [Fact]
        public void Finds_a_dll_in_an_extra_folder_after_Patch()
        {
            var name = MakeDll("ProbeExtra" + Guid.NewGuid().ToString("n"));
            LoadSharedDlls.Patch(AppDomain.CurrentDomain, typeof(ResolverTests).Assembly);
            LoadSharedDlls.ExtraFolders.Add(folder);
            Assert.Equal(folder, Path.GetDirectoryName(Assembly.Load(name).Location));
        }

        [Fact]
        public void Finds_a_dll_in_a_folder_named_by_DLL_Folders_txt()
        {
            var name = MakeDll("ProbeListed" + Guid.NewGuid().ToString("n"));
            var second = MakeDll("ProbeListed" + Guid.NewGuid().ToString("n"));
            LoadSharedDlls.Patch(AppDomain.CurrentDomain, typeof(ResolverTests).Assembly);
            File.WriteAllText(foldersFile, "/nonexistent\n" + folder + "\n");
            Assert.Equal(folder, Path.GetDirectoryName(Assembly.Load(name).Location));
            Assert.Equal(folder, Path.GetDirectoryName(Assembly.Load(second).Location));
        }

        [Fact]
        public void Declines_a_name_ending_in_resources()
        {
            var name = MakeDll("ProbeExtra" + Guid.NewGuid().ToString("n") + ".resources");
            LoadSharedDlls.Patch(AppDomain.CurrentDomain, typeof(ResolverTests).Assembly);
            LoadSharedDlls.ExtraFolders.Add(folder);
            Assert.Throws<FileNotFoundException>(() => Assembly.Load(name));
        }
    }
}
