using System;
using System.Resources;

namespace Dalrivex.GraphicsMill.WebControls
{
    /// <summary>
    /// StringResources class is needed to obtain localized strings.
    /// </summary>
    internal sealed class StringResources
    {
        private StringResources() { }
        /// <summary>
        /// This static methodcreates a ResourceManager instance
        /// and obtain the string according to its name
        /// </summary>
        public static string GetString(String name)
        {
            // Create a resource manager
            ResourceManager resources = new ResourceManager("Dalrivex.GraphicsMill.WebControls.Resources.Messages",
                typeof(Common).Assembly);
            // Returns null when no resource has this name; a new ResourceManager is created on
            // every call.
            return resources.GetString(name);
        }
    }
}
