/*
 * Tests two helpers of the core library. The first test compiles a throwaway assembly into the
 * program's base directory and asks AssemblyResolver for it by its full display name; an unknown
 * name must give null. The second test checks that FindLoadedUnmanagedDll finds a system library
 * that is already loaded and returns null for a library that is not.
 */
using System;
using System.CodeDom.Compiler;
using System.IO;
using System.Reflection;
using TORLATIX.Core;
using Xunit;

namespace TORLATIX.Core.Tests
{
    public class CoreTests
    {
        [Fact]
        public void AssemblyResolver_FindsAnAssemblyBesideTheProgram()
        {
            // The GUID makes the name unique, so no leftover file or earlier load can satisfy the
            // lookup.
            string name = "ResolverProbe" + Guid.NewGuid().ToString("N");
            string file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name + ".dll");
            using (CodeDomProvider provider = CodeDomProvider.CreateProvider("CSharp"))
            {
                CompilerResults results = provider.CompileAssemblyFromSource(
                    new CompilerParameters { OutputAssembly = file, GenerateInMemory = false }, "public class Probe {}");
                Assert.Empty(results.Errors);
            }
            try
            {
                AssemblyResolver resolver = new AssemblyResolver();

                // The request uses a full display name; the resolver must return the assembly
                // whose simple name matches, and that assembly contains the compiled Probe type.
                Assembly found = resolver.AssemblyResolve(name + ", Version=0.0.0.0, Culture=neutral, PublicKeyToken=null");

                Assert.NotNull(found);
                Assert.Equal(name, found.GetName().Name);
                Assert.NotNull(found.GetType("Probe"));
                Assert.Null(resolver.AssemblyResolve("NoSuchAssembly" + name));
            }
            finally
            {
                // The finally block deletes the compiled file even when an assert fails.
                File.Delete(file);
            }
        }

        [Fact]
        public void FindLoadedUnmanagedDll_FindsOnlyLoadedLibraries()
        {
            // libc.so.6 on Unix and kernel32.dll on Windows are loaded in every process, so they
            // are expected to be found.
            string libc = Environment.OSVersion.Platform == PlatformID.Unix ? "libc.so.6" : "kernel32.dll";

            Assert.NotNull(clsCore.FindLoadedUnmanagedDll(libc, true));
            Assert.Null(clsCore.FindLoadedUnmanagedDll("DmacroP_VC.DLL", true));
        }
    }
}
