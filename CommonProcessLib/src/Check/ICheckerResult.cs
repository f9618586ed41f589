/*
 * Declares seven parameterless yes/no queries that an implementing check result must answer for
 * its callers.
 */
using System.Windows.Forms;

namespace CommonProcessLib.Check
{
   public interface ICheckerResult
    {
        bool IsNotInput();
        bool IsNotSelect();
        bool IsNotDate();
        bool IsNotLengthJust();
        bool IsLengthOver();
        bool IsRangeOver();
        bool IsInWide();
    }
}
