// Stand-in for the framework's System.Management.ManagementObjectCollection (WMI), which Mono does
// not implement: the result of ManagementObjectSearcher.Get(), enumerated with foreach.
using System.Collections;
using System.Collections.Generic;

namespace System.Management
{
    public class ManagementObjectCollection : IEnumerable
    {
        private List<ManagementObject> objects;

        internal ManagementObjectCollection(List<ManagementObject> objects)
        {
            this.objects = objects;
        }

        public IEnumerator GetEnumerator()
        {
            return objects.GetEnumerator();
        }
    }
}
