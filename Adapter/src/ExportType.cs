/*
 * Export scope choice, Current or All, pinned to numeric values 0 and 1.
 */
namespace Adapter
{
    public enum ExportType
    {
        Current = 0,
        All = 1
    }
}
