/*
 * Loads an icon from an embedded resource on first access and keeps it in a static field, so later
 * reads return the same instance.
 */
using System.Drawing;

namespace PayMaster.Properties
{
    /// <summary>
    /// このプログラムのリソース(埋め込みリソースから読む)
    /// </summary>
    internal static class Resources
    {
        private static Icon _iconM;

        /// <summary>
        /// CMモードのアイコン
        /// </summary>
        internal static Icon iconM
        {
            get
            {
                if (_iconM == null)
                {
                    // The string must match the embedded resource's manifest name exactly.
                    _iconM = new Icon(typeof(Resources).Assembly.GetManifestResourceStream("PayMaster.Properties.iconM.ico"));
                }
                return _iconM;
            }
        }
    }
}
