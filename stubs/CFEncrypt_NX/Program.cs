// Stand-in for the CAM system's MCF encrypter CFEncrypt_NX.exe, which can't be had here.
// MachineDlg.EncodeXML runs "CFEncrypt_NX.exe -eMCF <TEMP>\<machine>.xml" and then looks for
// <TEMP>\<machine>.MCF. This writes that file next to the XML with the XML's content unchanged:
// the real encryption is not rebuilt.
using System;
using System.IO;

namespace CFEncrypt_NX
{
    static class Program
    {
        static int Main(string[] args)
        {
            if (args.Length != 2 || args[0] != "-eMCF")
            {
                Console.WriteLine("Usage: CFEncrypt_NX -eMCF <file>.xml");
                return 1;
            }

            // The path is one argument (quoted where it holds spaces).
            // The caller builds the path with '\'; on Unix that separator is '/'.
            string strXMLFile = args[1];
            if (Path.DirectorySeparatorChar == '/') strXMLFile = strXMLFile.Replace('\\', '/');

            if (!File.Exists(strXMLFile))
            {
                Console.WriteLine("File " + strXMLFile + " does not exist!");
                return 1;
            }

            string strMCFFile = Path.ChangeExtension(strXMLFile, ".MCF");
            File.WriteAllBytes(strMCFFile, File.ReadAllBytes(strXMLFile));
            Console.WriteLine("MCF file " + strMCFFile + " was created.");
            return 0;
        }
    }
}
