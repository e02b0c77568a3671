/*
 * Declares a single lookup that returns a Record for an integer id.
 */
using JalvoRia.PDF.Drawing.EMF;
using JalvoRia.PDF.Drawing.EMF.Records;

namespace JalvoRia.PDF.Drawing.EMF
{
  internal interface IDocument
  {
    Record GetObject(int id);
  }
}
