using System;

namespace Catalyst.ComponentModel.DataAnnotations
{
     //This attribute is used to apply behaviors to filter UI.
     [AttributeUsage(AttributeTargets.Property, Inherited = true, AllowMultiple = false)]
     public sealed class FilterAttribute : Attribute
     {
          //Initializes a new instance of the FilterAttribute class.
          public FilterAttribute()
          {
          }

          /// <summary>
          /// Defaults to Equals, the zero value, when the attribute is applied without setting this
          /// property.
          /// </summary>
          public FilterControlMode FilterMode { get; set; }
     }

     /// <summary>
     /// Member order fixes the numeric values, so reordering changes stored or cast values.
     /// </summary>
     public enum FilterControlMode
     {
          //Creates TextBox to apply equality filter.
          Equals,
          //Creates TextBox to apply contains filter.
          Contains,
          //Creates start and end TextBox controls to apply between filter.
          Range,
          /// <summary>
          /// Lets the filter UI offer several options to pick from.
          /// </summary>
          MultiSelect,
     }
}
