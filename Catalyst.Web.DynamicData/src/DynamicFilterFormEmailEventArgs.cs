/*
 * Event data holding one URL, set at construction; the private setter makes it read-only
 * afterwards.
 */
using System;

namespace Catalyst.Web.DynamicData
{
    public class DynamicFilterFormEmailEventArgs : EventArgs
    {
        public string Url { get; private set; }

        public DynamicFilterFormEmailEventArgs(string url)
        {
            Url = url;
        }
    }
}
