/*
 * Base designer for the filter container controls, which prepares the hosting web project when it
 * initializes. It registers the control assembly in web.config, offers to copy the default filter
 * templates into the DynamicData folder, and re-adds two assembly references. The project and web
 * application come from the design host's services in Initialize and are kept in fields for these
 * steps. It also extends the smart-tag menu with the data source upgrade action.
 */
using System;
using System.ComponentModel.Design;
using System.Web.Configuration;
using System.Web.UI;
using EnvDTE;
using System.Windows.Forms;
using System.Reflection;
using System.ComponentModel;
using System.Web.UI.Design.WebControls;
using Catalyst.Web.DynamicData;
using System.Web.UI.Design;
using VSLangProj;

namespace Catalyst.Web.DynamicData.Design
{
    public class DynamicFilterContainerBaseDesigner : DataBoundControlDesigner
    {
        private Project _project;
        private IWebApplication _webApplication;

        /// <summary>
        /// Runs all three setup steps each time a component gets this designer. Each step checks
        /// for or replaces existing entries, so repeating them adds no duplicates.
        /// </summary>
        public override void Initialize(IComponent component)
        {
            base.Initialize(component);

            var projectItem = GetService(typeof(ProjectItem)) as ProjectItem;
            _project = projectItem.ContainingProject;

            _webApplication = GetService(typeof(IWebApplication)) as IWebApplication;

            // The template step may show a dialog. When it fails, for instance in a project with no
            // DynamicData folder, its message is shown and the reference step below still runs.
            AddAssemblyToConfigFile();
            try
            {
                AddDefaultTemplatesToProject();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            AddReferences();
        }

        private void AddAssemblyToConfigFile()
        {
            var configFile = new WebConfigFile(_webApplication);
            configFile.AddAssembly();
        }

        private void AddDefaultTemplatesToProject()
        {
            var templateCreator = FilterTemplateCreator.GetTemplateCreator(_project);

            if (!templateCreator.FiltersExist)
            {
                if (DialogResult.Yes == MessageBox.Show("Would you like to create the default filter tempaltes?",
                                                        "Create Templates?",
                                                        MessageBoxButtons.YesNo))
                {
                    templateCreator.CreateDefaultFilters();
                }
            }
        }

        public override DesignerActionListCollection ActionLists
        {
            get
            {
                // The upgrade action list is appended to whatever the base designer returns, so it
                // appears alongside the standard data-bound control actions.
                var actionListCollection = base.ActionLists;
                actionListCollection.Add(new UpgradeDataSourceDesignerActionList(Component, this));

                return actionListCollection;
            }
        }

        private void AddReferences()
        {
            // Project.Object is a VSProject only for project kinds that expose the VSLangProj
            // model; for any other kind, references are left untouched.
            var vsproj = _project.Object as VSProject;

            if (vsproj != null)
            {
                AddReference(vsproj, new AssemblyName("Catalyst.ComponentModel.DataAnnotations"));
                AddReference(vsproj, new AssemblyName("Catalyst.Web.DynamicData"));
            }
        }

        private void AddReference(VSProject project, AssemblyName assemblyName)
        {
            var references = project.References;

            // if the reference already exists then we need to remove it
            for (int i = references.Count; i > 0; i--)
            {
                if (string.Equals(references.Item(i).Name, assemblyName.Name, StringComparison.InvariantCultureIgnoreCase))
                {
                    references.Item(i).Remove();
                }
            }

            references.Add(assemblyName.ToString());
        }
    }
}
