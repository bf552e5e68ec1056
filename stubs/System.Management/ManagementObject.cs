// Stand-in for the framework's System.Management.ManagementObject (WMI), which Mono does not
// implement: one answered instance, read through its property indexer.
using System.Collections.Generic;

namespace System.Management
{
    public class ManagementObject
    {
        private Dictionary<string, object> properties;

        internal ManagementObject(Dictionary<string, object> properties)
        {
            this.properties = properties;
        }

        /// <summary>
        /// The value of a property the query selected, e.g. obj["ProcessorId"].
        /// </summary>
        public object this[string propertyName]
        {
            get { return properties[propertyName]; }
        }
    }
}
