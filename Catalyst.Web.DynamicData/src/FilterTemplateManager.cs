using System;
using System.Collections.Generic;
using System.Globalization;
using System.Web;
using System.Web.Compilation;
using System.Web.DynamicData;
using System.Web.Hosting;
using System.Web.UI;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// Manages lookup up of templates in the DynamicData\FilterTemplates directory
    /// </summary>
    [AspNetHostingPermission(System.Security.Permissions.SecurityAction.InheritanceDemand, Level = AspNetHostingPermissionLevel.Minimal)]
    [AspNetHostingPermission(System.Security.Permissions.SecurityAction.LinkDemand, Level = AspNetHostingPermissionLevel.Minimal)]
    public class FilterTemplateManager
    {
        /// <summary>
        /// Maps a CLR type to a wider type to retry when no template exists for the original type;
        /// chains are followed, e.g. short to int to string.
        /// </summary>
        private Dictionary<Type, Type> _typesFallBacks;

        /// <summary>
        /// Only these types have template names; any other type can resolve only through the
        /// fallback table.
        /// </summary>
        private Dictionary<Type, string> _typesToTemplateNames;
        private VirtualPathProvider _vpp;

        private static FilterTemplateManager s_theManager = new FilterTemplateManager();

        private FilterTemplateManager() {
            InitTypesToTemplateNamesTable();
            BuildTypeFallbackTable();
        }

        /// <summary>
        /// Lets a caller supply the path provider instead of the hosting environment's provider
        /// used by the singleton.
        /// </summary>
        internal FilterTemplateManager(VirtualPathProvider vpp)
            : this() {
            this._vpp = vpp;
        }

        private void BuildTypeFallbackTable() {
            // these CLR types are mapped to Dynamic Data templates
            _typesFallBacks = new Dictionary<Type, Type>();
            // Floating types retry as decimal, then as string via the decimal entry, so a float
            // column ends up on Text when no Decimal template exists.
            _typesFallBacks[typeof(float)] = typeof(decimal);
            _typesFallBacks[typeof(double)] = typeof(decimal);
            _typesFallBacks[typeof(short)] = typeof(int);
            _typesFallBacks[typeof(byte)] = typeof(int);
            _typesFallBacks[typeof(long)] = typeof(int);
            _typesFallBacks[typeof(char)] = typeof(string);
            // Int falls back to string, so short, byte and long reach the Text template after
            // Integer.
            _typesFallBacks[typeof(int)] = typeof(string);
            _typesFallBacks[typeof(decimal)] = typeof(string);
            _typesFallBacks[typeof(Guid)] = typeof(string);
        }

        /// <summary>
        /// Default mode adds no suffix, e.g. "Text" with Range gives
        /// ~/DynamicData/FilterTemplates/Text_Range.ascx and with no special mode Text.ascx.
        /// </summary>
        private string BuildVirtualPath(string templateName, FilterControlMode mode) {
            string modeSuffix = String.Empty;
            switch (mode) {
                case FilterControlMode.Contains:
                    modeSuffix = "_Contains";
                    break;
                case FilterControlMode.Range:
                    modeSuffix = "_Range";
                    break;
                case FilterControlMode.MultiSelect:
                    modeSuffix = "_MultiSelect";
                    break;
            }
            return string.Format(CultureInfo.CurrentCulture, "~/DynamicData/FilterTemplates/{0}{1}.ascx", templateName, modeSuffix);
        }

        /// <summary>
        /// Returns the virtual path for the template name and column. Returns null if no template was found.
        /// </summary>
        public static string GetFieldTemplatePath(string templateName, MetaColumn column, FilterControlMode mode)
        {
            return Instance.GetFieldTemplateVirtualPath(templateName, column, mode);
        }

        /// <summary>
        /// Returns the virtual path for the template name and column. Returns null if no template was found.
        /// </summary>
        internal string GetFieldTemplateVirtualPath(string templateName, MetaColumn column, FilterControlMode mode) {
            // A hint takes priority, but one whose file is missing is discarded rather than
            // returned as null.
            if (!String.IsNullOrEmpty(templateName)) {
                // if the UIHint was specified, look for it and only it
                string intrinsicPath = GetVirtualPathIfExists(templateName, mode);
                if (intrinsicPath != null) {
                    return intrinsicPath;
                }

                // if the UIHint was not found in the path, fall through to the FK check below.
                // since a referential hint isn't going to be found as a property type
                templateName = null;
            }

            // Relationship columns ignore the column type and resolve only to their own template,
            // never falling back to type lookup.
            if (column is MetaForeignKeyColumn) {
                templateName = "ForeignKey";
            }
            else if (column is MetaChildrenColumn) {
                templateName = "Children";
            }

            // if we have found a template, look for it
            if (!String.IsNullOrEmpty(templateName)) {
                // Returns null when the ForeignKey or Children file for this mode is missing.
                return GetVirtualPathIfExists(templateName, mode);
            }

            // if a template was not found, look for a path based on property type or fallbacks
            return GetVirtualPathForTypeWithFallback(column.ColumnType, mode);
        }

        private string GetVirtualPathForType(Type fieldType, FilterControlMode mode) {
            string typeName;
            // Unmapped types give null here so the caller can try the fallback chain.
            if (!_typesToTemplateNames.TryGetValue(fieldType, out typeName)) {
                return null;
            }

            return GetVirtualPathIfExists(typeName, mode);
        }

        private string GetVirtualPathForTypeWithFallback(Type fieldType, FilterControlMode mode)
        {
            string basePath = GetVirtualPathForType(fieldType, mode);
            if (basePath != null) {
                return basePath;
            }

            // check for fallback types
            Type fallbackType;
            // String has no fallback entry, so the recursion always ends there or at an unmapped
            // type.
            if (!_typesFallBacks.TryGetValue(fieldType, out fallbackType)) {
                return null;
            }

            // repeat with new type to do fallback hierarchies
            return GetVirtualPathForTypeWithFallback(fallbackType, mode);
        }

        private string GetVirtualPathIfExists(string templateName, FilterControlMode mode) {
            string fileName = BuildVirtualPath(templateName, mode);
            // Every candidate is checked on disk, so a mapped type whose file is absent still
            // falls through.
            if (VirtualPathProvider.FileExists(fileName)) {
                return fileName;
            }
            return null;
        }

        private void InitTypesToTemplateNamesTable() {
            _typesToTemplateNames = new Dictionary<Type, string>();
            _typesToTemplateNames[typeof(int)] = "Integer";
            _typesToTemplateNames[typeof(bool)] = "Boolean";
            _typesToTemplateNames[typeof(DateTime)] = "DateTime";
            _typesToTemplateNames[typeof(string)] = "Text";
            _typesToTemplateNames[typeof(decimal)] = "Decimal";
        }

        internal static FilterTemplateManager Instance {
            get {
                return s_theManager;
            }
        }

        private VirtualPathProvider VirtualPathProvider {
            get {
                // Resolved lazily because the singleton is created in a static initializer, before
                // the hosting provider may be wanted.
                if (this._vpp == null) {
                    this._vpp = HostingEnvironment.VirtualPathProvider;
                }
                return this._vpp;
            }
        }        
    }
}
