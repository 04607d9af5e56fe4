/*
 * Scans a folder's DLLs and collects every type that implements an interface named IPluginUpdate,
 * in whichever domain created this object. SearchPath clears the list, tries each file, and
 * returns that same list object, so each call replaces the previous result.
 */
using System;

namespace Alvero.Plugins.Interfaces
{
    /// <summary>
    /// Marshalled by reference because the loader calls it through a remote proxy across domains.
    /// </summary>
    [Serializable]
    public class PluginFinder : MarshalByRefObject
    {
        /// <summary>
        /// Shared result list, reset by each search and returned by reference.
        /// </summary>
        private System.Collections.ArrayList m_GoodTypes;

        public PluginFinder()
        {
            m_GoodTypes = new System.Collections.ArrayList();
        }

        public System.Collections.ArrayList SearchPath(string path)
        {
            m_GoodTypes.Clear();
            foreach (string file in System.IO.Directory.GetFiles(path, "*.dll"))
            {
                TryLoadingPlugin(file);
            }

            return m_GoodTypes;
        }

        private void AddToGoodTypesCollection(Type goodType)
        {
            m_GoodTypes.Add(goodType);
        }

        private void TryLoadingPlugin(string path)
        {
            System.IO.FileInfo fl;
            // Any load or reflection failure just skips that file.
            try
            {
                fl = new System.IO.FileInfo(path);
                // Stripping the extension gives an assembly name, so Load resolves it by name
                // instead of by file path.
                path = fl.Name.Replace(fl.Extension, "");
                System.Reflection.Assembly assembly = AppDomain.CurrentDomain.Load(path);
                foreach (Type tp in assembly.GetTypes())
                {
                    foreach (Type ift in tp.GetInterfaces())
                    {
                        // Matches on the interface name alone; only the first matching type in
                        // each assembly is added.
                        if (string.CompareOrdinal(ift.Name, "IPluginUpdate") == 0)
                        {
                            AddToGoodTypesCollection(tp);
                            return;
                        }
                    }
                }
            }
            catch (Exception)
            {
            }
        }
    }
}
