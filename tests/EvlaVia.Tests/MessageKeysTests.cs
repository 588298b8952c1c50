using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Resources;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>
    /// Every key the built site reads through Resources.messages.X, Resources.eFormResources.X or Common.GetMessage("X")
    /// has its text in the resource that class reads (Resources.messages / Resources.eFormResources of the assembly
    /// App_GlobalResources). The keys are read from the built code: the property each call names, or the literal
    /// handed to GetMessage.
    /// </summary>
    public class MessageKeysTests
    {
        const BindingFlags All = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Static | BindingFlags.Instance | BindingFlags.DeclaredOnly;

        [Fact]
        public void EveryMessageKeyTheSiteShowsHasItsText()
        {
            string root = AppContext.BaseDirectory;
            while (!File.Exists(Path.Combine(root, "Suite.sln"))) root = Path.GetDirectoryName(root);
            var cfg = new DirectoryInfo(AppContext.BaseDirectory);
            string bin = Path.Combine(root, "023_EvlaVia", "src", "bin", cfg.Parent.Name, cfg.Name);
            Module site = Assembly.LoadFrom(Path.Combine(bin, "EvlaVia.dll")).ManifestModule;
            Assembly texts = Assembly.LoadFrom(Path.Combine(bin, "App_GlobalResources.dll"));
            var readers = new[] { "Resources.messages", "Resources.eFormResources" }.ToDictionary(n => n, n => new ResourceManager(n, texts));
            var missing = new List<string>();
            int scanned = 0;
            foreach (MethodBase m in Types(site.Assembly).SelectMany(t => t.GetMethods(All).Cast<MethodBase>().Concat(t.GetConstructors(All))))
            {
                byte[] il = Body(m);
                for (int i = 0; i + 5 <= il.Length; i++)
                {
                    if (il[i] != 0x28 || il[i + 4] != 0x06) continue; // a call of a method of the site
                    MethodBase c;
                    try { c = site.ResolveMethod(BitConverter.ToInt32(il, i + 1)); } catch (Exception) { continue; }
                    string type = c.DeclaringType == null ? "" : c.DeclaringType.FullName, key = null;
                    if (readers.ContainsKey(type) && c.Name.StartsWith("get_") && ((MethodInfo)c).ReturnType == typeof(string))
                        key = c.Name.Substring(4);
                    else if (type == "EvlaVia.Common" && c.Name == "GetMessage" && i >= 5 && il[i - 5] == 0x72)
                    {
                        key = site.ResolveString(BitConverter.ToInt32(il, i - 4));
                        type = "Resources.messages";
                    }
                    if (key == null) continue;
                    scanned++;
                    if (readers[type].GetString(key) == null) missing.Add(type + "." + key);
                }
            }
            Assert.True(scanned > 300, "only " + scanned + " message keys found in the site");
            Assert.Empty(missing.Distinct());
        }

        // A method's IL; none where Mono lacks a framework assembly its locals name (the directory listings of
        // System.DirectoryServices.AccountManagement, which show no message).
        static byte[] Body(MethodBase m)
        {
            try { return m.GetMethodBody()?.GetILAsByteArray() ?? new byte[0]; } catch (Exception) { return new byte[0]; }
        }

        static IEnumerable<Type> Types(Assembly asm)
        {
            try { return asm.GetTypes(); } catch (ReflectionTypeLoadException e) { return e.Types.Where(t => t != null); }
        }
    }
}
