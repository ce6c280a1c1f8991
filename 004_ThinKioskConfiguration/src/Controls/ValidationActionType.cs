/*
 * Two-value enum marking a validation action as required or optional.
 */
using PrileRex.Core.ComponentModel;

namespace ThinKiosk.Configuration.Controls
{
    internal enum ValidationActionType
    {
        Required,
        Optional
    }
}
