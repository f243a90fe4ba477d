using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using Autodesk.Revit.DB;
using Noemi;
using Noemi.Utilitaires;

namespace VALRATIA
{
    /// <summary>
    /// Sends the parts of a selection to the main program NOEMI as a take-off file (PartsList, the
    /// "dec" file it reads): "dec" for the bill of materials of the selection, "sync" for one
    /// phase per value of the NOEMI parameter. The main program is started, as the AutoCAD add-in
    /// does, from the installation folder in the registry.
    /// </summary>
    public static class ExportUtils
    {
        public const string CodeParameter = "supplier_code";
        public const string DescriptionParameter = "supplier_description";
        public const string WeightParameter = "supplier_weight";
        public const string PhaseParameter = "NOEMI";

        /// <summary>The family instances of the elements, assemblies and groups opened up.</summary>
        public static List<FamilyInstance> getFamilys(IEnumerable<Element> elements, Document document)
        {
            var instances = new List<FamilyInstance>();
            foreach (Element element in elements)
            {
                if (element is AssemblyInstance assembly)
                {
                    instances.AddRange(getFamilys(assembly.GetMemberIds().Select(id => document.GetElement(id)), document));
                }
                else if (element is Group group)
                {
                    instances.AddRange(getFamilys(group.GetMemberIds().Select(id => document.GetElement(id)), document));
                }
                else if (element is FamilyInstance instance)
                {
                    instances.Add(instance);
                }
            }
            return instances;
        }

        /// <summary>Bill of materials of the selection, opened in NOEMI ("dec").</summary>
        public static string ExportNomS(IEnumerable<Element> elements, Document document)
        {
            var partsList = NewPartsList(document);
            Phase phase = new Phase { Id = document.Title };
            AddParts(phase, getFamilys(elements, document), document);
            partsList.Phases.Add(phase);
            return Send(partsList, "dec", "noemi_dec.xml");
        }

        /// <summary>The selection's parts by phase (the NOEMI parameter), synchronised with NOEMI ("sync").</summary>
        public static string ExportSyncS(IEnumerable<Element> elements, Document document)
        {
            var partsList = NewPartsList(document);
            var colors = new ViewFilters.ViewFilters(document).GetFilterParam()
                .GroupBy(f => f.code).ToDictionary(g => g.Key, g => g.First().color);
            foreach (var byPhase in getFamilys(elements, document).GroupBy(i => i.LookupParameter(PhaseParameter)?.AsString() ?? "").OrderBy(g => g.Key))
            {
                Phase phase = new Phase { Id = byPhase.Key };
                if (colors.TryGetValue(byPhase.Key, out Color color) && color.IsValid)
                {
                    phase.Color = System.Drawing.Color.FromArgb(color.Red, color.Green, color.Blue).ToArgb();
                }
                AddParts(phase, byPhase, document);
                partsList.Phases.Add(phase);
            }
            partsList.Phases.Sort();
            return Send(partsList, "sync", "noemi_sync.xml");
        }

        private static PartsList NewPartsList(Document document)
        {
            var partsList = new PartsList();
            partsList.Attributes.Drawing = document.Title;
            return partsList;
        }

        /// <summary>
        /// Counts the parts by article code. An instance whose type has no code is a set of parts:
        /// its nested instances are counted instead.
        /// </summary>
        private static void AddParts(Phase phase, IEnumerable<FamilyInstance> instances, Document document)
        {
            foreach (FamilyInstance instance in instances)
            {
                Parameter code = instance.Symbol.LookupParameter(CodeParameter);
                if (code == null || string.IsNullOrEmpty(code.AsString()))
                {
                    AddParts(phase, instance.GetSubComponentIds().Select(id => document.GetElement(id)).OfType<FamilyInstance>(), document);
                    continue;
                }
                Part part = phase.Parts.FirstOrDefault(p => p.Code == code.AsString());
                if (part == null)
                {
                    part = new Part
                    {
                        Code = code.AsString(),
                        Description = instance.Symbol.LookupParameter(DescriptionParameter)?.AsString() ?? instance.Symbol.Name,
                        Weight = instance.Symbol.LookupParameter(WeightParameter)?.AsDouble() ?? 0
                    };
                    phase.Parts.Add(part);
                }
                part.Quantity++;
            }
        }

        /// <summary>Writes the file to NOEMI's temporary folder and opens it in NOEMI; returns the file's path.</summary>
        private static string Send(PartsList partsList, string mode, string fileName)
        {
            string path = Constante.tempPath + "\\" + fileName;
            XmlSerializer serializer = new XmlSerializer(typeof(PartsList));
            using (StreamWriter writer = new StreamWriter(path))
            {
                serializer.Serialize(writer, partsList);
            }

            // The registry value is the installation folder, ending with a backslash; where NOEMI
            // is not installed, the file stays for the user to open.
            string noemiPath = S_WinReg.Instance.getSocieteReg("Path");
            if (!string.IsNullOrEmpty(noemiPath) && File.Exists(noemiPath + "NOEMI_ent.exe"))
            {
                Process.Start(noemiPath + "NOEMI_ent.exe", mode + " \"" + path + "\"");
            }
            return path;
        }
    }
}
