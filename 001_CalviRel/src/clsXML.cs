/*
 * Reads configuration.xml once into a flat dictionary keyed "section/key" and answers lookups from
 * it. READ_XML runs Init on first use. Init can be called again to reload after the file changes.
 * A missing or unreadable file is logged and leaves an empty dictionary, so every lookup then
 * answers "".
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;

namespace CalviRel
{
    /// <summary>
    /// Reads configuration.xml beside the running program: &lt;root&gt;&lt;section&gt;&lt;key&gt;value&lt;/key&gt;&lt;/section&gt;&lt;/root&gt;.
    /// </summary>
    public static class clsXML
    {
        private static readonly object verrou = new object();
        private static Dictionary<string, string> valeurs;

        public static void Init()
        {
            var lu = new Dictionary<string, string>();
            string fichier = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "configuration.xml");
            try
            {
                var doc = new XmlDocument();
                doc.Load(fichier);
                foreach (XmlNode section in doc.DocumentElement.ChildNodes)
                {
                    if (section.NodeType != XmlNodeType.Element) continue;
                    foreach (XmlNode cle in section.ChildNodes)
                    {
                        // The key joins the section name and the key name with "/", the same form
                        // READ_XML builds.
                        string nom = section.Name + "/" + cle.Name;
                        // as GetElementsByTagName(section).Item(0): the first section of a name wins
                        if (cle.NodeType == XmlNodeType.Element && !lu.ContainsKey(nom)) lu[nom] = cle.InnerText.Trim();
                    }
                }
            }
            catch (Exception ex)
            {
                clsLog.AddLog("*** ERROR CalviRel.clsXML.Init *** " + fichier + " " + ex.Message);
            }
            // The new dictionary replaces the old one in a single assignment under the lock, so a
            // reader sees either the whole old set or the whole new one.
            lock (verrou) valeurs = lu;
        }

        /// <summary>The value of section/key, or "" when the file, the section or the key is missing.</summary>
        public static string READ_XML(string section, string key)
        {
            // The first lookup loads the file. Later lookups never touch the disk until Init is
            // called again.
            if (valeurs == null) Init();
            string valeur;
            lock (verrou) return valeurs.TryGetValue(section + "/" + key, out valeur) ? valeur : "";
        }
    }
}
