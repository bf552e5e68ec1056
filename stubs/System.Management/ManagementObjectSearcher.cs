// Stand-in for the framework's System.Management.ManagementObjectSearcher (WMI), which Mono does not
// implement. It answers only what Licensing.CollectPCProperties asks:
// "Select ProcessorId From Win32_processor", from this machine's /proc/cpuinfo.
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace System.Management
{
    public class ManagementObjectSearcher
    {
        private string strQuery;

        public ManagementObjectSearcher(string queryString)
        {
            strQuery = queryString;
        }

        /// <summary>
        /// Runs the query "SELECT &lt;properties&gt; FROM &lt;class&gt;". Only the class Win32_Processor
        /// with the property ProcessorId is answered; any other query throws NotSupportedException.
        /// Like WMI, class and property names are not case-sensitive.
        /// </summary>
        public ManagementObjectCollection Get()
        {
            string[] words = strQuery.Split(new char[] { ' ', '\t', ',' }, StringSplitOptions.RemoveEmptyEntries);
            int nFrom = Array.FindIndex(words, w => w.ToUpper() == "FROM");
            if (words.Length < 4 || words[0].ToUpper() != "SELECT" || nFrom < 2 || nFrom != words.Length - 2
                || words[nFrom + 1].ToUpper() != "WIN32_PROCESSOR"
                || words.Skip(1).Take(nFrom - 1).Any(w => w.ToUpper() != "PROCESSORID"))
            {
                throw new NotSupportedException("The System.Management stand-in does not answer the query: " + strQuery);
            }

            List<ManagementObject> processors = new List<ManagementObject>();
            foreach (Dictionary<string, string> cpu in ReadPhysicalProcessors())
            {
                Dictionary<string, object> properties = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                properties["ProcessorId"] = GetProcessorId(cpu);
                processors.Add(new ManagementObject(properties));
            }
            return new ManagementObjectCollection(processors);
        }

        /// <summary>
        /// /proc/cpuinfo has one block per logical processor, separated by empty lines. Win32_Processor
        /// has one instance per socket, so only the first block of each "physical id" is kept.
        /// </summary>
        private static List<Dictionary<string, string>> ReadPhysicalProcessors()
        {
            List<Dictionary<string, string>> blocks = new List<Dictionary<string, string>>();
            Dictionary<string, string> block = new Dictionary<string, string>();
            foreach (string strLine in File.ReadAllLines("/proc/cpuinfo"))
            {
                int a = strLine.IndexOf(":");
                if (strLine.Trim() == "")
                {
                    if (block.Count > 0) blocks.Add(block);
                    block = new Dictionary<string, string>();
                }
                else if (a > 0)
                {
                    block[strLine.Substring(0, a).Trim()] = strLine.Substring(a + 1).Trim();
                }
            }
            if (block.Count > 0) blocks.Add(block);

            List<Dictionary<string, string>> processors = new List<Dictionary<string, string>>();
            List<string> physicalIds = new List<string>();
            foreach (Dictionary<string, string> cpu in blocks)
            {
                string strPhysicalId;
                cpu.TryGetValue("physical id", out strPhysicalId);
                if (!physicalIds.Contains(strPhysicalId ?? ""))
                {
                    physicalIds.Add(strPhysicalId ?? "");
                    processors.Add(cpu);
                }
            }
            return processors;
        }

        // Bit positions of the CPUID leaf 1 EDX feature flags, by their /proc/cpuinfo names.
        private static readonly string[] strEDXFlags =
        {
            "fpu", "vme", "de", "pse", "tsc", "msr", "pae", "mce", "cx8", "apic", "", "sep", "mtrr", "pge", "mca", "cmov",
            "pat", "pse36", "pn", "clflush", "", "dts", "acpi", "mmx", "fxsr", "sse", "sse2", "ss", "ht", "tm", "ia64", "pbe"
        };

        /// <summary>
        /// Builds the id the way Windows reports it: 16 hex digits, CPUID leaf 1 EDX (feature flags)
        /// followed by EAX (processor signature). EDX is rebuilt from the "flags" line, EAX from
        /// "cpu family", "model" and "stepping" (family 15 and up go into the extended family field,
        /// model bits above 4 into the extended model field). For example, AMD family 26, model 2,
        /// stepping 1 gives EAX 00B00F21. A field missing from /proc/cpuinfo counts as 0.
        /// </summary>
        private static string GetProcessorId(Dictionary<string, string> cpu)
        {
            string strValue;
            uint nEDX = 0;
            if (cpu.TryGetValue("flags", out strValue))
            {
                string[] flags = strValue.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                for (int i = 0; i < 32; i++)
                {
                    if (strEDXFlags[i] != "" && flags.Contains(strEDXFlags[i])) nEDX |= 1u << i;
                }
            }

            uint nFamily = GetNumber(cpu, "cpu family");
            uint nModel = GetNumber(cpu, "model");
            uint nStepping = GetNumber(cpu, "stepping");
            uint nBaseFamily = nFamily < 15 ? nFamily : 15;
            uint nExtFamily = nFamily < 15 ? 0 : nFamily - 15;
            uint nEAX = (nStepping & 0xF) | (nModel & 0xF) << 4 | nBaseFamily << 8 | (nModel >> 4 & 0xF) << 16 | (nExtFamily & 0xFF) << 20;

            return nEDX.ToString("X8") + nEAX.ToString("X8");
        }

        private static uint GetNumber(Dictionary<string, string> cpu, string strKey)
        {
            string strValue;
            uint nValue;
            if (cpu.TryGetValue(strKey, out strValue) && uint.TryParse(strValue, out nValue)) return nValue;
            return 0;
        }
    }
}
