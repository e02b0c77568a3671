namespace JalvoRia.PDF.Drawing.EMF.Records
{
  using JalvoRia.PDF.Drawing.EMF;

  #region BkMode

  /// <summary>
  /// BkMode
  /// </summary>
  public enum BkMode : int
  {
    /// <summary>
    /// TRANSPARENT
    /// </summary>
    TRANSPARENT = 1,
    /// <summary>
    /// OPAQUE
    /// </summary>
    OPAQUE = 2,
  }

  #endregion

  #region RecordType

  /// <summary>
  /// RecordType
  /// </summary>
  public enum RecordType : int
  {
    /// <summary>
    /// EMR_HEADER
    /// </summary>
    EMR_HEADER = 1,
    /// <summary>
    /// EMR_POLYGON
    /// </summary>
    EMR_POLYGON = 3,
    /// <summary>
    /// EMR_POLYPOLYGON
    /// </summary>
    EMR_POLYPOLYGON = 8,
    /// <summary>
    /// EMR_SETWINDOWEXTEX
    /// </summary>
    EMR_SETWINDOWEXTEX = 9,
    /// <summary>
    /// EMR_SETWINDOWORGEX
    /// </summary>
    EMR_SETWINDOWORGEX = 10,
    /// <summary>
    /// EMR_SETVIEWPORTEXTEX
    /// </summary>
    EMR_SETVIEWPORTEXTEX = 11,
    /// <summary>
    /// EMR_EOF
    /// </summary>
    EMR_EOF = 14,
    /// <summary>
    /// EMR_SETMAPMODE
    /// </summary>
    EMR_SETMAPMODE = 17,
    /// <summary>
    /// EMR_SETBKMODE
    /// </summary>
    EMR_SETBKMODE = 18,
    /// <summary>
    /// EMR_SETPOLYFILLMODE
    /// </summary>
    EMR_SETPOLYFILLMODE = 19,
    /// <summary>
    /// EMR_SETROP2
    /// </summary>
    EMR_SETROP2 = 20,
    /// <summary>
    /// EMR_SETSTRETCHBLTMODE
    /// </summary>
    EMR_SETSTRETCHBLTMODE = 21,
    /// <summary>
    /// EMR_SETTEXTALIGN
    /// </summary>
    EMR_SETTEXTALIGN = 22,
    /// <summary>
    /// EMR_SETTEXTCOLOR
    /// </summary>
    EMR_SETTEXTCOLOR = 24,
    /// <summary>
    /// EMR_SETBKCOLOR
    /// </summary>
    EMR_SETBKCOLOR = 25,
    /// <summary>
    /// EMR_INTERSECTCLIPRECT
    /// </summary>
    EMR_INTERSECTCLIPRECT = 30,
    /// <summary>
    /// EMR_SAVEDC
    /// </summary>
    EMR_SAVEDC = 33,
    /// <summary>
    /// EMR_RESTOREDC
    /// </summary>
    EMR_RESTOREDC = 34,
    /// <summary>
    /// EMR_SELECTOBJECT
    /// </summary>
    EMR_SELECTOBJECT = 37,
    /// <summary>
    /// EMR_DELETEOBJECT
    /// </summary>
    EMR_DELETEOBJECT = 40,
    /// <summary>
    /// EMR_SELECTPALETTE
    /// </summary>
    EMR_SELECTPALETTE = 48,
    /// <summary>
    /// EMR_SETMITERLIMIT
    /// </summary>
    EMR_SETMITERLIMIT = 58,
    /// <summary>
    /// EMR_BEGINPATH
    /// </summary>
    EMR_BEGINPATH = 59,
    /// <summary>
    /// EMR_ENDPATH
    /// </summary>
    EMR_ENDPATH = 60,
    /// <summary>
    /// EMR_GDICOMMENT
    /// </summary>
    EMR_GDICOMMENT = 70,
    /// <summary>
    /// EMR_EXTSELECTCLIPRGN
    /// </summary>
    EMR_EXTSELECTCLIPRGN = 75,
    /// <summary>
    /// EMR_BITBLT
    /// </summary>
    EMR_BITBLT = 76,
    /// <summary>
    /// EMR_EXTCREATEFONTINDIRECTW
    /// </summary>
    EMR_EXTCREATEFONTINDIRECTW = 82,
    /// <summary>
    /// EMR_STRETCHDIBITS
    /// </summary>
    EMR_STRETCHDIBITS = 81,
    /// <summary>
    /// EMR_EXTTEXTOUTW
    /// </summary>
    EMR_EXTTEXTOUTW = 84,
    /// <summary>
    /// EMR_POLYGON16
    /// </summary>
    EMR_POLYGON16 = 86,
    /// <summary>
    /// EMR_POLYPOLYGON16
    /// </summary>
    EMR_POLYPOLYGON16 = 91,
    /// <summary>
    /// EMR_SETICMMODE
    /// </summary>
    EMR_SETICMMODE = 98,
  }

  #endregion

  #region ROP2

  /// <summary>
  /// ROP2
  /// </summary>
  public enum ROP2 : int
  {
    /// <summary>
    /// R2_BLACK
    /// </summary>
    R2_BLACK = 1,
    /// <summary>
    /// R2_NOTMERGEPEN
    /// </summary>
    R2_NOTMERGEPEN = 2,
    /// <summary>
    /// R2_MASKNOTPEN
    /// </summary>
    R2_MASKNOTPEN = 3,
    /// <summary>
    /// R2_NOTCOPYPEN
    /// </summary>
    R2_NOTCOPYPEN = 4,
    /// <summary>
    /// R2_MASKPENNOT
    /// </summary>
    R2_MASKPENNOT = 5,
    /// <summary>
    /// R2_NOT
    /// </summary>
    R2_NOT = 6,
    /// <summary>
    /// R2_XORPEN
    /// </summary>
    R2_XORPEN = 7,
    /// <summary>
    /// R2_NOTMASKPEN
    /// </summary>
    R2_NOTMASKPEN = 8,
    /// <summary>
    /// R2_MASKPEN
    /// </summary>
    R2_MASKPEN = 9,
    /// <summary>
    /// R2_NOTXORPEN
    /// </summary>
    R2_NOTXORPEN = 10,
    /// <summary>
    /// R2_NOP
    /// </summary>
    R2_NOP = 11,
    /// <summary>
    /// R2_MERGENOTPEN
    /// </summary>
    R2_MERGENOTPEN = 12,
    /// <summary>
    /// R2_COPYPEN
    /// </summary>
    R2_COPYPEN = 13,
    /// <summary>
    /// R2_MERGEPENNOT
    /// </summary>
    R2_MERGEPENNOT = 14,
    /// <summary>
    /// R2_MERGEPEN
    /// </summary>
    R2_MERGEPEN = 15,
    /// <summary>
    /// R2_WHITE
    /// </summary>
    R2_WHITE = 16,
    /// <summary>
    /// R2_LAST
    /// </summary>
    R2_LAST = R2_WHITE,
  }

  #endregion

}
