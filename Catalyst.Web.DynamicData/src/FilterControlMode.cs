using System;
using System.Web.DynamicData;

namespace Catalyst.Web.DynamicData;

/// <summary>
/// Defines how a filter should behave for the corresponding filter user control
/// </summary>
public enum FilterControlMode
{
    /// <summary>
    /// Filters records for which the field equals the specified value
    /// </summary>
    Equals,

    /// <summary>
    /// Filters records for which the field contains the specified value
    /// </summary>
    Contains,

    /// <summary>
    /// Filters records for which the field value falls within a specified range, unlike the other
    /// modes which match against single or listed values.
    /// </summary>
    Range,

    /// <summary>
    /// Filters records where the field value equals one of the specified values. 
    /// Allows selecting multiple filter values.
    /// </summary>
    MultiSelect
}
