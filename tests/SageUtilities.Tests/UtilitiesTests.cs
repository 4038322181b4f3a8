using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Reflection.Emit;
using System.Resources;
using System.Web.Hosting;
using Sage.Common.Hosting;
using Sage.Common.Xsl;
using Sage.Utilities;
using Sage.Utilities.DynamicCode;
using Sage.Utilities.Globalization;
using Xunit;

namespace SageUtilities.Tests
{
    internal static class TestStrings
    {
        internal static ResourceManager ResourceManager
        {
            get { return new ResourceManager("SageUtilities.Tests.TestStrings", typeof(TestStrings).Assembly); }
        }
    }

    [DefaultCulture("en")]
    [TranslationFile("French", "fr")]
    [TranslationFile("Missing", "de")]
    [TranslationResources(typeof(TestStrings))]
    public class Translated
    {
    }

    [EmbeddedResource("page.htm", "SageUtilities.Tests.page.htm")]
    public class EmbeddedPage
    {
    }

    public class Customer
    {
        public string Name;
        public int Number;
    }

    public class UtilitiesTests
    {
        [Fact]
        public void HashHelper_GivesLowerCaseMd5Hex()
        {
            Assert.Equal("5d41402abc4b2a76b9719d911017c592", HashHelper.ComputeHash("hello"));
        }

        [Fact]
        public void FileSerialize_SavesAndLoadsCompressedXml_AndLoadsNothingFromAMissingFile()
        {
            string file = Path.GetTempFileName();
            try
            {
                FileSerialize<Customer> serializer = new FileSerialize<Customer>();
                serializer.Save(new Customer { Name = "Acme", Number = 7 }, file);
                Customer loaded = serializer.Load(file);
                Assert.Equal("Acme", loaded.Name);
                Assert.Equal(7, loaded.Number);
                Assert.Equal(0x1f, File.ReadAllBytes(file)[0]); // gzip
            }
            finally
            {
                File.Delete(file);
            }
            Assert.Null(new FileSerialize<Customer>().Load(file));
        }

        [Fact]
        public void FileSerialize_SaveIntoAMissingFolderGivesUp()
        {
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString(), "customer.xml");
            System.Threading.Tasks.Task save = System.Threading.Tasks.Task.Run(() => new FileSerialize<Customer>().Save(new Customer(), file));

            AggregateException error = Assert.Throws<AggregateException>(() => save.Wait(30000));
            Assert.IsType<DirectoryNotFoundException>(error.InnerException);
        }

        [Fact]
        public void TranslationManager_LooksUpTheTablesOfATranslationFileType()
        {
            Exception[] errors = TranslationManager.Current.LoadFromType("tests", typeof(Translated));

            Assert.Single(errors); // the "Missing" resource of "de"
            Assert.Equal("Enregistrer", TranslationManager.Current.GetLocalizedString("tests", "Save", CultureInfo.GetCultureInfo("fr")));
            Assert.Equal("Annuler", TranslationManager.Current.GetTranslationProvider("tests", CultureInfo.GetCultureInfo("fr-CA")).TranslateString("Cancel"));
        }

        [Fact]
        public void TranslationManager_MissesGiveNull()
        {
            TranslationManager.Current.LoadFromType("misses", typeof(Translated));

            Assert.False(TranslationManager.Current.Contains("misses", "Open", CultureInfo.GetCultureInfo("fr")));
            Assert.Null(TranslationManager.Current.GetLocalizedString("misses", "Save", CultureInfo.GetCultureInfo("en")));
            Assert.Null(TranslationManager.Current.GetLocalizedString("misses", "Save", CultureInfo.GetCultureInfo("de")));
            TranslationManager.Current.ClearApplicationFiles("misses");
            Assert.Null(TranslationManager.Current.GetLocalizedString("misses", "Save", CultureInfo.GetCultureInfo("fr")));
        }

        [Fact]
        public void XSLCSSMerge_InlinesTheClassAsStyle()
        {
            string xsl = "<xsl:stylesheet version=\"1.0\" xmlns:xsl=\"http://www.w3.org/1999/XSL/Transform\">" +
                         "<xsl:template match=\"/\"><td class=\"hdr\" style=\"width:1px\">x</td><p>y</p></xsl:template></xsl:stylesheet>";
            string css = ".hdr { color: red; }\r\np { margin: 0 }";

            string output = XSLCSSMergeManager.GenerateOutput("page", xsl, "site", css);

            Assert.Contains("<td style=\"color: red; ;width:1px\">x</td>", output);
            Assert.Contains("<p style=\"margin: 0 \">y</p>", output);
            Assert.DoesNotContain("class=", output);
            Assert.Same(output, XSLCSSMergeManager.GetOutput("page", "site"));
        }

        [Fact]
        public void ExceptionHelper_FormatsMessageAndInnerMessageFromTheResources()
        {
            string message = ExceptionHelper.FormatMessage(new TargetInvocationException(new InvalidOperationException("outer", new Exception("inner"))));

            Assert.StartsWith("An unhandled exception has occurred", message);
            Assert.Contains("Message: outer", message);
            Assert.Contains("Inner Exception: inner", message);
            Assert.Contains("Stack Trace: ", message);
        }

        [Fact]
        public void TypeHelper_FindsTypesAndCreatesInstancesByName()
        {
            Assert.IsType<Customer>(TypeHelper.CreateInstance(null, "SageUtilities.Tests.Customer"));
            Assert.Equal(typeof(HashHelper), TypeHelper.GetType(AppDomain.CurrentDomain, "Sage.Utilities.HashHelper, Sage.Utilities"));
            Assert.Null(TypeHelper.GetType(AppDomain.CurrentDomain, "No.Such.Type"));
            Assert.Null(TypeHelper.GetType(null, "No.Such.Type", "/no/such/folder/No.Such.dll"));
        }

        [Fact]
        public void AssemblyHelper_LoadsFromTheGacAndFromAFile()
        {
            Assembly fromGac = AssemblyHelper.LoadAssemblyFromPartialName(null, "System.Web.Services");
            Assert.Equal("System.Web.Services", fromGac.GetName().Name);

            string file = typeof(HashHelper).Assembly.Location;
            Assert.Same(typeof(HashHelper).Assembly, AssemblyHelper.LoadAssemblyFromFile(null, file));
            Assert.Null(AssemblyHelper.LoadAssemblyFromFile(null, "/no/such/folder/No.Such.dll"));
        }

        [Fact]
        public void ILGeneratorFactory_EmitsADynamicMethod()
        {
            DynamicMethod method = new DynamicMethod("Add", typeof(int), new Type[] { typeof(int), typeof(int) }, typeof(UtilitiesTests).Module);
            IILGenerator il = ILGeneratorFactory.GetIILGenerator(method);
            il.Emit(OpCodes.Ldarg_0);
            il.Emit(OpCodes.Ldarg_1);
            il.Emit(OpCodes.Add);
            il.Emit(OpCodes.Ret);

            Assert.Equal(5, method.Invoke(null, new object[] { 2, 3 }));
        }

        [Fact]
        public void EmbeddedResourceVirtualPathProvider_ServesAnEmbeddedPage()
        {
            EmbeddedResourceVirtualPathProvider provider = new EmbeddedResourceVirtualPathProvider();
            provider.AddAssembly(typeof(EmbeddedPage).Assembly, "/app");

            Assert.True(provider.FileExists("/app/page.htm"));
            Assert.True(provider.DirectoryExists("/app"));
            using (StreamReader reader = new StreamReader(provider.GetFile("/app/page.htm").Open()))
                Assert.Contains("Embedded page", reader.ReadToEnd());
        }

        [Fact]
        public void ComUtil_ThrowsForAFailedHResult()
        {
            Assert.True(ComUtil.SUCCEEDED(ComUtil.S_FALSE));
            ComUtil.ComCheck(ComUtil.S_OK);
            Assert.ThrowsAny<Exception>(() => ComUtil.ComCheck(ComUtil.ERROR_INSUFFICIENT_BUFFER));
        }
    }
}
