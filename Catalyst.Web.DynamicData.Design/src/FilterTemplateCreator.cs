/*
 * Copies the default filter templates into a Visual Studio project and rewrites their namespace
 * placeholder. A static table picks a language-specific subclass from the project's code model
 * language. The base class finds the DynamicData and FilterTemplates folders lazily through
 * EnvDTE, copies the installed template folder under DynamicData, then runs a replace-in-files
 * over the new folder. Subclasses supply only the source folder name and the namespace
 * replacement.
 */
using System.Collections.Generic;
using EnvDTE;
using System;

namespace Catalyst.Web.DynamicData.Design
{
    internal abstract class FilterTemplateCreator
    {
        protected const string FilterTemplatesFolderName = "FilterTemplates";
        protected const string DynamicDataFolderName = "DynamicData";
        private ProjectItem _dynamicDataFolder;
        private ProjectItem _filterTemplatesFolder;

        protected Project Project { get; private set; }

        /// <summary>
        /// Keyed by the EnvDTE code model language strings; only C# and Visual Basic projects have
        /// an entry.
        /// </summary>
        private static Dictionary<string, Func<Project, FilterTemplateCreator>> _filterTemplateCreators = InitializeCreators();

        private static Dictionary<string, Func<Project, FilterTemplateCreator>> InitializeCreators()
        {
            return new Dictionary<string, Func<Project, FilterTemplateCreator>>
                       {
                           {CodeModelLanguageConstants.vsCMLanguageCSharp, p => new CSharpFilterTemplateCreator(p)},
                           {CodeModelLanguageConstants.vsCMLanguageVB, p => new VisualBasicFilterTemplateCreator(p)}
                       };
        }

        public static FilterTemplateCreator GetTemplateCreator(Project project)
        {
            if (project == null)
            {
                throw new ArgumentNullException("project");
            }

            // A project in any other language has no key, so the dictionary indexer throws
            // KeyNotFoundException.
            return _filterTemplateCreators[project.CodeModel.Language](project);
        }

        protected FilterTemplateCreator(Project project)
        {
            if (project == null)
            {
                throw new ArgumentNullException("project");
            }

            Project = project;
        }

        protected ProjectItem DynamicDataFolder
        {
            get
            {
                if (_dynamicDataFolder == null)
                {
                    // A missing folder shows up as an ArgumentException from Item. It is rethrown
                    // with a readable message, which the container designer shows in a message
                    // box.
                    try
                    {
                        _dynamicDataFolder = Project.ProjectItems.Item(DynamicDataFolderName);
                    }
                    catch (ArgumentException)
                    {
                        throw new Exception("The DynamicData folder not found.");
                    }
                }

                return _dynamicDataFolder;
            }
        }

        protected ProjectItem FilterTemplatesFolder
        {
            get
            {
                if (_filterTemplatesFolder == null)
                {
                    try
                    {
                        _filterTemplatesFolder = DynamicDataFolder.ProjectItems.Item(FilterTemplatesFolderName);
                    }
                    catch (ArgumentException)
                    {
                        // Returning null without caching means the next read looks again. So once
                        // CreateDefaultFilters has added the folder, ReplaceParameter finds it.
                        return null;
                    }
                }

                return _filterTemplatesFolder;
            }
        }

        public bool FiltersExist
        {
            // Throws instead of returning false when the DynamicData folder itself is missing,
            // because DynamicDataFolder throws in that case.
            get { return FilterTemplatesFolder != null; }
        }

        public void CreateDefaultFilters()
        {
            // The copy must come first: ReplaceNamespace searches FilterTemplatesFolder, which
            // exists only after the template directory has been added under DynamicData.
            CopyTemplateFiles(DynamicDataFolder, GetDefaultFilterTemplatesPath());
            ReplaceNamespace();
        }

        private void CopyTemplateFiles(ProjectItem folder, string templatePath)
        {
            folder.ProjectItems.AddFromDirectory(templatePath);
        }

        protected void ReplaceParameter(string parameterName, string value)
        {
            var find = Project.DTE.Find;
            // Replaces every case-sensitive, whole-word literal match in all files under the
            // FilterTemplates folder's full path on disk. No results window is shown, and changed
            // documents are not left open.
            find.Action = vsFindAction.vsFindActionReplaceAll;
            find.Backwards = false;
            find.FindWhat = parameterName;
            find.FilesOfType = "*.*";
            find.KeepModifiedDocumentsOpen = false;
            find.MatchCase = true;
            find.MatchInHiddenText = true;
            find.MatchWholeWord = true;
            find.PatternSyntax = vsFindPatternSyntax.vsFindPatternSyntaxLiteral;
            find.ReplaceWith = value;
            find.ResultsLocation = vsFindResultsLocation.vsFindResultsNone;
            find.SearchPath = (string) FilterTemplatesFolder.Properties.Item("FullPath").Value;
            find.Target = vsFindTarget.vsFindTargetFiles;
            find.Execute();
        }

        protected string GetDefaultFilterTemplatesPath()
        {
            string programFilesFolderPath = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles);
            // With LanguageTemplateFolder "CSharp", for example, this yields
            // <ProgramFiles>\Dynamic Data Filtering\Templates\CSharp\FilterTemplates. The last
            // segment matches the folder name looked up under DynamicData.
            return string.Format("{0}\\Dynamic Data Filtering\\Templates\\{1}\\{2}", programFilesFolderPath, LanguageTemplateFolder, FilterTemplatesFolderName);
        }

        protected abstract string LanguageTemplateFolder { get;}
        protected abstract void ReplaceNamespace();
    }

    class VisualBasicFilterTemplateCreator : FilterTemplateCreator
    {
        protected override string LanguageTemplateFolder
        {
            get {return "VisualBasic"; }
        }

        protected override void ReplaceNamespace()
        {
            // Unlike the C# creator, this puts the bare default namespace in place of the
            // placeholder, with no suffix.
            ReplaceParameter("$rootnamespace$", (string)Project.Properties.Item("DefaultNamespace").Value);
        }

        public VisualBasicFilterTemplateCreator(Project project) : base(project) {}
    }
}
