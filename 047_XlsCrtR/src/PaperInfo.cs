/*
 * Bundles a paper kind's number, name, width and height.
 */
using System.Runtime.InteropServices;

namespace XlsCrtR
{
  /// <summary>
  /// Marshaling keeps the declared field order.
  /// </summary>
  [StructLayout(LayoutKind.Sequential)]
    public struct PaperInfo
    {
       public int Kind;
       public string PaperName;
       public int Width;
       public int Height;
    }
}
