/*
 * Tests the design-time helpers. One part adds the control library's tag prefix to a web
 * configuration file. Another copies properties from a LinqDataSource onto a
 * DynamicLinqDataSource, and a third checks the designer attributes of two filter controls. The
 * configuration tests write a temporary file from the Config template and hand its path to
 * WebConfigFile through a minimal IWebApplication. They then compare the file's text after
 * AddAssembly. Objects whose constructors need a design host or web settings are made with
 * FormatterServices.GetUninitializedObject, which leaves every field at its default.
 */
using System;
using System.ComponentModel;
using System.Configuration;
using System.IO;
using System.Runtime.Serialization;
using System.Web.UI;
using System.Web.UI.Design;
using System.Web.UI.WebControls;
using Catalyst.Web.DynamicData;
using Catalyst.Web.DynamicData.Design;
using Xunit;

namespace Catalyst.Tests
{
    public class DesignerTests
    {
        // Visual Studio hands the designer its IWebApplication; this one opens a real web.config.
        // Mono's OpenMappedWebConfiguration ignores the mapped folder and can't Save, so the file
        // is opened as a mapped exe configuration (machine.config declares system.web/pages).
        private class WebApplication : IWebApplication
        {
            /// <summary>
            /// Full path of the temporary configuration file; it must be set before WebConfigFile
            /// calls OpenWebConfiguration.
            /// </summary>
            public string Path;
            /// <summary>
            /// These members return null, so the tests give WebConfigFile no project items or
            /// services.
            /// </summary>
            public IProjectItem RootProjectItem => null;
            public IProjectItem GetProjectItemFromUrl(string appRelativeUrl) => null;
            public object GetService(Type serviceType) => null;

            /// <summary>
            /// isReadOnly is ignored, and ConfigurationUserLevel.None reads Path as the
            /// application's own configuration on top of machine.config.
            /// </summary>
            public System.Configuration.Configuration OpenWebConfiguration(bool isReadOnly) =>
                ConfigurationManager.OpenMappedExeConfiguration(new ExeConfigurationFileMap { ExeConfigFilename = Path }, ConfigurationUserLevel.None);
        }

        /// <summary>
        /// The {0} slot takes the add elements under pages/controls, so a single add element yields
        /// a complete configuration document.
        /// </summary>
        private const string Config = "<configuration><system.web><pages><controls>{0}</controls></pages></system.web></configuration>";

        /// <summary>
        /// Writes a configuration with the given controls, runs AddAssembly on it and returns the
        /// file's text afterwards; the finally deletes the file even when AddAssembly throws.
        /// </summary>
        private static string AddAssembly(string controls)
        {
            // A GUID file name keeps concurrent tests from sharing a file.
            var path = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid() + ".config");
            File.WriteAllText(path, string.Format(Config, controls));
            try
            {
                new WebConfigFile(new WebApplication { Path = path }).AddAssembly();
                return File.ReadAllText(path);
            }
            finally
            {
                File.Delete(path);
            }
        }

        [Fact]
        public void AddAssemblyAddsTagPrefixOnce()
        {
            var text = AddAssembly("<add tagPrefix=\"x\" namespace=\"Other\" assembly=\"Other\" />");
            // The expected element's start: the asp prefix, the library namespace and the full
            // name of the assembly that holds DynamicFilterControl, left open after the assembly
            // value.
            var entry = "<add tagPrefix=\"asp\" namespace=\"Catalyst.Web.DynamicData\" assembly=\"" + typeof(DynamicFilterControl).Assembly.FullName + "\"";
            // Splitting on the entry gives one more piece than it has occurrences, so exactly one
            // added element gives 2 pieces and a count of 1.
            Assert.Equal(1, text.Split(new[] { entry }, StringSplitOptions.None).Length - 1);
            // The element that was already present must survive the addition.
            Assert.Contains("namespace=\"Other\"", text);
        }

        [Fact]
        public void AddAssemblyLeavesMappedNamespaceUnchanged()
        {
            // Mono's Save rewrites the pages element, so any save would change the text.
            var controls = "<add tagPrefix=\"cat\" namespace=\"Catalyst.Web.DynamicData\" assembly=\"Catalyst.Web.DynamicData\" />";
            // Any change to the text fails here, so an existing mapping of the namespace must lead
            // to no save at all.
            Assert.Equal(string.Format(Config, controls), AddAssembly(controls));
        }

        [Fact]
        public void CopyPropertiesSkipsHiddenProperties()
        {
            // The constructor needs a designer host; the host hands in the designer, so none is built.
            var actionList = (UpgradeDataSourceDesignerActionList)FormatterServices.GetUninitializedObject(typeof(UpgradeDataSourceDesignerActionList));
            var source = new LinqDataSource { ID = "LinqDataSource1", ContextTypeName = "ElnoZa.BusinessObjects.ElnoZaDataContext",
                                              TableName = "Products", Where = "ListPrice > 10", EnableUpdate = true,
                                              // new Page() would switch Mono to its web configuration for the rest of the run.
                                              Page = (Page)FormatterServices.GetUninitializedObject(typeof(Page)) };
            var destination = new DynamicLinqDataSource();

            // The copy runs on an action list with default fields, so CopyProperties must not
            // depend on the designer that the constructor would set.
            actionList.CopyProperties(source, destination);

            Assert.Equal(new object[] { "LinqDataSource1", "ElnoZa.BusinessObjects.ElnoZaDataContext", "Products", "ListPrice > 10", true },
                         new object[] { destination.ID, destination.ContextTypeName, destination.TableName, destination.Where, destination.EnableUpdate });
            // Page is set on the source but must not reach the destination.
            Assert.Null(destination.Page);
        }

        [Theory]
        [InlineData(typeof(DynamicFilterForm), typeof(DynamicFilterFormDesigner))]
        [InlineData(typeof(DynamicFilterRepeater), typeof(DynamicFilterRepeaterDesigner))]
        public void ControlsNameTheirDesigners(Type control, Type designer)
        {
            // Looks only at the type itself (inherit false); [0] throws if the control has no
            // DesignerAttribute.
            var attribute = (DesignerAttribute)control.GetCustomAttributes(typeof(DesignerAttribute), false)[0];
            // Type.GetType returns null for a name it cannot resolve, which would fail the
            // comparison.
            Assert.Equal(designer, Type.GetType(attribute.DesignerTypeName));
        }
    }
}
