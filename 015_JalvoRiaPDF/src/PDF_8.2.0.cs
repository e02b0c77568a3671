/*
 * Builds a PDF file as a collection of numbered objects and writes it to a stream. Document
 * creates the object counter, object collection, resource manager and page tree, and registers the
 * root and page-tree objects. Writer writes the header and can send page and content objects out
 * early through Flush. In Close it commits and writes the rest, then the cross-reference table and
 * trailer. Each object's byte offset is recorded by object number and becomes its cross-reference
 * entry, and a private writer class chosen by object type emits each object.
 */
namespace JalvoRia.PDF {
  using JalvoRia.PDF;
  using JalvoRia.PDF.Drawing;
  using JalvoRia.PDF.Objects;
  using JalvoRia;
  using JalvoRia.PDF.Drawing.EMF;
  using JalvoRia.PDF.Drawing.EMF.Records;
  using JalvoRia.PDF.Font;
  using System;
  using System.Drawing.Imaging;
  using System.IO;
  using System.Collections;
  using System.Text;
  using JalvoRia.PDF.Streams.Flate;
  using System.Drawing;
  using System.Text.RegularExpressions;

  /// <summary>
  /// PDF文書を作成・更新するためのクラス。
  /// </summary>
  public class Document : IDisposable
  {
    /// <summary>
    /// Initialize by Object Collection and Resource Manager
    /// </summary>
    public Document() {
      // Creation order follows the dependencies: the collection takes the counter, and the
      // resource manager and page tree take the collection.
      ObjectCounter = new ObjectCounter();
      m_Objects = new PDFObjectCollection(ObjectCounter);
      m_ResourceManager = new ResourceManager(m_Objects);
      m_Pages = new PagesObject(m_ResourceManager, m_Objects);

      // Writer.Close looks up this RootObject for the trailer's /Root entry.
      m_Objects.Add(new RootObject(m_Pages));
      m_Objects.Add(m_Pages);
    }

    /// <summary>
    /// Releases all resources held by the Document.
    /// </summary>
    public void Dispose() {
      foreach (PDFObject obj in m_Objects) {
        obj.Dispose();
      }
      m_ResourceManager.Dispose();
    }

    /// <summary>
    /// Return a version data of PDFDocument.
    /// </summary>
    public string Version {
      get { return m_Objects.Version; }
      set { m_Objects.Version = value; }
    }

    /// <summary>
    /// Return a document info object.
    /// </summary>
    public InfoObject Info {
      get {
        // The info object is created and added on first read, so merely reading Info makes
        // Writer.Close emit an /Info trailer entry.
        if (m_Info == null) {
          this.Objects.Add(m_Info = new InfoObject());
        }
        return m_Info;
      }
    }

    /// <summary>
    /// Return a page collection-object of PDFDocument.
    /// </summary>
    public PagesObject Pages {
      get { return m_Pages; }
    }

    public ResourceManager Resources {
      get { return m_ResourceManager; }
    }

    public PDFObjectCollection Objects {
      get { return m_Objects; }
    }

    /// <summary>
    /// Page collection-object.
    /// </summary>
    private PagesObject m_Pages;
    /// <summary>
    /// Resource manager.
    /// </summary>
    private ResourceManager m_ResourceManager;
    /// <summary>
	  /// PDFObject collection.
	  /// </summary>
    private PDFObjectCollection m_Objects;
    /// <summary>
    /// Object number manager.
    /// </summary>
    internal ObjectCounter ObjectCounter;
    /// <summary>
    /// Document info object.
    /// </summary>
    private InfoObject m_Info = null;
  }

  /// <summary>
  /// PDF生成処理で発生した例外に対応するクラス。
  /// </summary>
  public class Exception : System.Exception
  {
    protected enum_Code m_ErrorCode;
    protected string m_Message;
    internal Exception(enum_Code code) {
      m_ErrorCode = code;
      // code + "" gives the member name, e.g. "ErrAlreadyProcess", which is used as the resource
      // key; when no resource matches, the name itself becomes the message.
      m_Message = s_Resources.GetString(code + "");
      if (m_Message == null) {
        m_Message = code + "";
      }
    }

    public enum_Code ErrorCode {
      get { return m_ErrorCode; }
    }

    public override string Message {
      get { return m_Message; }
    }

    private static System.Resources.ResourceManager s_Resources = new System.Resources.ResourceManager(typeof(Exception));
    public enum enum_Code
    {
      ErrNotTrueTypeFont            = 0,    // TrueTypeFont
      ErrIncorrectFlateStream       = 1,
      ErrIncorrectFontData      = 2,
      ErrAlreadyProcess       = 3,
      ErrUnrecognizedImageFormat   = 4     // Unrecognized image format
    }

    public class ErrNotTrueTypeFont : Exception
    {
      internal ErrNotTrueTypeFont(string fontName)
        : base(enum_Code.ErrNotTrueTypeFont) {
        // The resource text is a format string with the font name as {0}; the fallback member name
        // has no placeholder and stays unchanged.
        m_Message = string.Format(m_Message, fontName); 
      }
    }
    public class ErrIncorrectFontData : Exception
    {
      internal ErrIncorrectFontData()
        : base(enum_Code.ErrIncorrectFontData) {
      }
    }
    public class ErrAlreadyProcess : Exception
    {
      internal ErrAlreadyProcess()
        : base(enum_Code.ErrAlreadyProcess) {
      }
    }
    public class ErrUnrecognizedImageFormat : Exception
    {
      internal ErrUnrecognizedImageFormat()
        : base(enum_Code.ErrUnrecognizedImageFormat) {
      }
      internal ErrUnrecognizedImageFormat(string errorMsg)
        : this()
      {
        m_Message = errorMsg;
      }

    }

    public class ErrIncorrectFlateStream : Exception
    {
      internal ErrIncorrectFlateStream()
        : base(enum_Code.ErrIncorrectFlateStream) {
      }
      internal ErrIncorrectFlateStream(int errCode)
        : this() {
          // Replaces the resource text; for example, error value -2 gives "Error
          // Inflating/Deflating data. Error Code - -2".
          m_Message = "Error Inflating/Deflating data. Error Code - " + errCode;
      }
    }
  }
  /// <summary>
  /// Document出力クラス。
  /// </summary>
  public class Writer {
    /// <summary>
    /// インスタンス化する。
    /// </summary>
    public Writer() {}

    /// <summary>
    /// 出力するドキュメントを指定してインスタンス化する。
    /// </summary>
    /// <param name="doc">PDF.Document</param>
    /// <param name="strm">Stream</param>
    public Writer (Document doc, Stream strm) {
      m_Document = doc;
      m_Stream   = strm;
    }
    #region property
    /// <summary>
    /// 出力するドキュメントの取得／設定。
    /// </summary>
    public Document Document {
      get{return m_Document;}
      set{m_Document = value;}
    }

    /// <summary>
    /// 出力するストリーム。
    /// </summary>
    public Stream Stream {
      get{return m_Stream;}
      set{m_Stream = value;}
    }
    #endregion
    /// <summary>
    /// ストリーム付きオブジェクトの場合、ページ最後の設定でFlushする
    /// </summary>
    public void Flush () {
      // The header precedes every object, so recorded offsets count from the start of the file.
      WriteHeader ();
      IWriter writer;

      foreach (PDFObject content in m_Document.Objects) {
        // Objects written by an earlier Flush are skipped, so Flush can run repeatedly without
        // writing duplicates.
        if (!m_FlushObjects.Contains (content.Number)) {
          // Only page and content objects go out early; all other objects wait for Close.
          if (content is PageObject || content is ContentObject) {
            content.Commit ();
            // The offset is taken before writing, so it points at the object's "N 0 obj" line.
            m_FlushObjects.Add (content.Number, (int)m_Stream.Seek (0, SeekOrigin.Current));

            writer = null;
            if (content is StreamObject) {
              writer = new WriterStreamObject (content);
            }  else {
              writer = new WriterPDFObject (content);
            }
            writer.Write (m_Stream);
            // The object is disposed once written but stays in the collection, and its
            // m_FlushObjects entry keeps Close from writing it again.
            content.Dispose ();
          }
        }
      }
    }
    /// <summary>
    /// ドキュメント書き出しを終了する。
    /// </summary>
    public void Close () {
      WriteHeader ();
      // Every remaining object is committed before any is written, so no object is serialized
      // while another is still waiting to commit.
      foreach (PDFObject content in m_Document.Objects) {
        if (!m_FlushObjects.Contains (content.Number)) {
          content.Commit ();
        }
      }
      foreach (PDFObject content in m_Document.Objects) {
        if (!m_FlushObjects.Contains (content.Number)) {
          m_FlushObjects.Add (content.Number, (int)m_Stream.Seek (0, SeekOrigin.Current));
          IWriter writer = null;
          // Test order matters: font-file and ToUnicode objects are StreamObjects, since their
          // writers hand them to WriterStreamObject, which casts to StreamObject. Testing
          // StreamObject first would bypass their own writers.
          if (content is FontObject.FontFileObject) {
            writer = new WriterFontFileObject (content);
          } else if (content is FontObject.ToUnicodeObject) {
            writer = new WriterToUnicodeObject (content);
          } else if (content is BinaryStreamObject) {
            writer = new WriterBinaryStreamObject (content);
          } else if (content is StreamObject) {
            writer = new WriterStreamObject (content);
          } else {
            writer = new WriterPDFObject (content);
          }
          writer.Write (m_Stream);
        }
      }
      {
        // Offset of the "xref" keyword, which is written after startxref at the end.
        int xref = (int)m_Stream.Seek (0, SeekOrigin.Current);
        System.Text.StringBuilder sb = new System.Text.StringBuilder ();

        // The count includes entry 0 added by WriteHeader.
        sb.AppendFormat ("xref\r\n0 {0}\r\n", m_FlushObjects.Count);
        for (int i = 0; i < m_FlushObjects.Count; i++) {
          // Entries are looked up by keys 0 to Count-1, so object numbers must run from 1 without
          // gaps. Each line is 20 bytes: offset 1234 gives "0000001234 00000 n" plus CR LF.
          sb.AppendFormat ("{0:D10} {1}\r\n", (int)m_FlushObjects[i], (i == 0 ? "65535 f" : "00000 n"));
        }
        byte[] b = System.Text.Encoding.ASCII.GetBytes (sb.ToString ());
        m_Stream.Write (b, 0, b.Length);

        /* trailer */
        PDFObject root = m_Document.Objects.FindObject (typeof(RootObject));
        sb = new System.Text.StringBuilder ();
        // /Size counts the collection plus free entry 0, which matches the xref count when every
        // object was written exactly once.
        sb.Append ("trailer\r\n<<\r\n"+
                   "/Size " +(m_Document.Objects.Count + 1) + "\r\n"+
                   "/Root " + root.Number + " 0 R\r\n");
        PDFObject info = m_Document.Objects.FindObject (typeof(InfoObject));
        if (info != null) {
          sb.Append ("/Info " + info.Number + " 0 R\r\n");
        }
        sb.Append (">>\r\n");
        sb.AppendFormat ("startxref\r\n{0}\r\n%%EOF\r\n", xref);
        
        b = System.Text.Encoding.ASCII.GetBytes (sb.ToString ());

        m_Stream.Write (b, 0, b.Length);
        // Closes the caller's stream, so nothing can be written after Close.
        m_Stream.Close ();
      }
    }

    public static void Write (Document doc, Stream strm) {
      Writer doc2file = new Writer (doc, strm);
      doc2file.Close ();
    }

    /// <summary>
    /// ヘッダ行を出力する。
    /// </summary>
    protected void WriteHeader () {
      // Lets Flush and Close both call this while the header and entry 0 are written only once.
      if (m_WriteHeader)return;
      m_WriteHeader = true;

      m_FlushObjects.Add (0, 0);
      // Version is a string, so the 0.0 format has no effect: "1.4" gives "%PDF-1.4".
      byte[] b = System.Text.Encoding.ASCII.GetBytes (
          string.Format ("%PDF-{0:0.0}\r\n", m_Document.Version));
      m_Stream.Write (b, 0, b.Length);
    }
    /// <summary>
    /// Maps object number to byte offset; positions come from Seek on m_Stream, which must support
    /// seeking, and are cast to int.
    /// </summary>
    private Hashtable m_FlushObjects = new Hashtable ();
    private Document m_Document;
    private Stream m_Stream;
    private bool m_WriteHeader = false;

    private class WriterPDFObject : PDFObject, IWriter {
      public WriterPDFObject (PDFObject obj) { 
        obj.CloneTo (this);
      }
      void IWriter.Write (Stream strm) {
        System.Text.StringBuilder sb = new System.Text.StringBuilder ();
        sb.Append (m_Number + " 0 obj\r\n");

        BuildByObject (sb, m_Value);

        sb.Append ("\r\nendobj\r\n");
        byte[] b = System.Text.Encoding.ASCII.GetBytes (sb.ToString ());
        strm.Write (b, 0, b.Length);
      }

      /// <summary>
      /// References, arrays, dictionaries and strings are tested before the PDFObject case, which
      /// writes only obj.Value. Plain strings fall through to ToString, so names are stored with
      /// their slash, e.g. "/FlateDecode", and null writes nothing.
      /// </summary>
      internal static void BuildByObject (System.Text.StringBuilder sb, object obj) {
        if (obj is ReferenceObject) {
          BuildByReference (sb, (ReferenceObject)obj);
          return;
        }
        if (obj is ArrayObject) {
          BuildByArray (sb, (ArrayObject)obj);
          return;
        }
        if (obj is DictionaryObject) {
          BuildByDictionary (sb, (DictionaryObject) obj);
          return;
        }
        if (obj is StringObject) {
          BuildByStringObject (sb, (StringObject)obj);
          return;
        }
        if (obj is PDFObject) {
          BuildByPDFObject (sb, (PDFObject)obj);
          return;
        }
        // The cast to object[] works for reference-type arrays; a value-type array such as int[]
        // throws InvalidCastException.
        if (obj is System.Array) {
          BuildByArray  (sb, new ArrayObject ((object[])obj));
          return;
        }
        if (obj != null) {
          sb.Append (obj.ToString ());
        }
      }
      internal static void BuildByReference (System.Text.StringBuilder sb, ReferenceObject obj) {
        sb.Append (obj.Object.Number + " 0 R");
      }
      internal static void BuildByArray (System.Text.StringBuilder sb, ArrayObject obj) {
        sb.Append ("[");
        bool first = true;
        foreach (object val in obj.Values) {
          // Single spaces separate the elements: values 1, 2, 3 give "[1 2 3]".
          sb.Append (first ? "" : " ");
          first = false;
          BuildByObject (sb, val);
        }
        sb.Append ("]");
      }
      internal static void BuildByDictionary (System.Text.StringBuilder sb, DictionaryObject obj) {
        sb.Append ("<<");
        foreach (string key in obj.Keys) {
          object val = obj[key];
          // Each key starts a new line; a null value leaves the key alone without a trailing
          // space.
          sb.Append ("\r\n/" + key + (val == null ? "" : " "));
          BuildByObject (sb, val);
        }
        sb.Append ("\r\n>>");
      }
      internal static void BuildByStringObject (System.Text.StringBuilder sb, StringObject obj) {
        // ASCII encoding turns non-ASCII characters into '?', so the round trip matches the input
        // only for pure-ASCII text.
        Encoding sjis = Encoding.ASCII;
        byte[] sbytes =  sjis.GetBytes (obj.Value);
        string txt2 = sjis.GetString (sbytes);

        if (txt2 == obj.Value) {
          // ASCII text containing a code from 0x00 to 0x19 is written as hex: A, tab, B gives
          // <410942>.
          if (Regex.Match (txt2, @"[\x00-\x19]").Success) {
            sb.Append ("<");
            foreach (byte ch in sbytes) {
              sb.AppendFormat ("{0:X2}", (int)ch);
            }
            sb.Append (">");
            return;
          } else {
            // Backslashes are doubled first so that those added before parentheses are not doubled
            // again: a(b) gives (a\(b\)).
            sb.Append ("(" + obj.Value.Replace ("\\", "\\\\").Replace ("(", "\\(").Replace (")", "\\)") + ")");
            return;
          }
        }
        // Any other text becomes UTF-16BE hex after the FEFF byte-order mark, four digits per
        // char: "é" gives <FEFF00E9>.
        sb.Append ("<FEFF");
        foreach(char ch in obj.Value.ToCharArray()) {
          sb.AppendFormat ("{0:X4}", (int)ch);
        }
        sb.Append (">");
      }
      internal static void BuildByPDFObject (System.Text.StringBuilder sb, PDFObject obj) {
        BuildByObject (sb, obj.Value);
      }
    }
    private class WriterStreamObject : StreamObject, IWriter {
      public WriterStreamObject (PDFObject obj) {
        m_Object = (StreamObject)obj;
        obj.CloneTo (this);
      }
      void IWriter.Write (Stream strm) {
        byte[] b = System.Text.Encoding.ASCII.GetBytes (m_Number + " 0 obj\r\n");
        strm.Write (b, 0, b.Length);
        /* stream-Length (deflate) */
        byte[] stm = null;
        sbyte [] data = null;
        int length = 0;
        // Without stream data only the dictionary is written, with no stream section.
        if (GetStream () != null) {
          stm = GetStream ();
          // ZStream takes sbyte arrays; only the first length bytes of stm are written below.
          data = ConvertToSByte (stm, 0, stm.Length);
          length = GetStreamLength ();
          Dictionary["Length"] = length;
          if (m_FilterType == enum_FilterType.Flate) {
            MemoryStream ms = new MemoryStream ();
            ZStream z = new ZStream ();
            z.deflateInit (-1);
            z.next_in = data;
            z.next_in_index = 0;
            // Input goes in chunks of at most 4096 bytes, each with a new 4096-byte output buffer,
            // so 10000 bytes take 4096, 4096 and 1808, then a last call with no input. The loop
            // also stops once output reaches the raw length, since the result could no longer be
            // smaller.
            while (z.total_in <= length && z.total_out < length) {
              int err = 0;
              sbyte [] buf = new sbyte [4096];
              int len = length - z.next_in_index;
              z.next_out = buf;
              z.next_out_index = 0;
              if (len == 0) {
                err = z.deflate (4);
                ms.Write (ConvertToByte (buf, 0, z.next_out_index), 0, z.next_out_index);
                break;
              }
              z.avail_in = len > 4096 ? 4096 : len;
              z.avail_out = 4096;
              err = z.deflate (3);
              if (err != 0) {
                throw new Exception.ErrIncorrectFlateStream  (err);
              }
              ms.Write (ConvertToByte (buf, 0, z.next_out_index), 0, z.next_out_index);
            }
            ms.Flush ();
            // Compressed data is kept only if it is strictly smaller: 10000 bytes deflating to
            // 3000 give /Length 3000 and /Filter /FlateDecode. Otherwise Filter is removed and the
            // raw data is written.
            if (ms.Length < length) {
              Dictionary["Length"] = ms.Length;
              Dictionary["Filter"] = "/FlateDecode";
              // GetBuffer returns the internal array, which may be longer than the data and stays
              // usable after Close, so length is reset to ms.Length.
              stm = ms.GetBuffer ();
              length = (int)ms.Length;
            } else {
              Dictionary.Remove ("Filter");
            }
            ms.Close ();
          }
        }
        System.Text.StringBuilder sb = new System.Text.StringBuilder ();

        // The dictionary is built after compression so /Length and /Filter are final before the
        // data follows.
        WriterPDFObject.BuildByObject (sb, m_Dictionary);

        b = System.Text.Encoding.ASCII.GetBytes (sb.ToString ());
        strm.Write (b, 0, b.Length);
        if (stm != null) {
          b = System.Text.Encoding.ASCII.GetBytes ("\r\nstream\r\n");
          strm.Write (b, 0, b.Length);
          strm.Write (stm, 0, length);
          b = System.Text.Encoding.ASCII.GetBytes ("\r\nendstream");
          strm.Write (b, 0, b.Length);
          stm = null;
        }
        b = System.Text.Encoding.ASCII.GetBytes ("\r\nendobj\r\n");
        strm.Write (b,0,b.Length);
      }
      /// <summary>
      /// Bytes above 127 wrap to negative values, e.g. 200 becomes -56; callers here pass
      /// startIndex 0.
      /// </summary>
      private sbyte [] ConvertToSByte(byte [] b, int startIndex, int count)
      {
        sbyte [] data = new sbyte [count];
        for (int i = startIndex; i < count; i++) {
          data [i] = (sbyte)b [i];
        }
        return data;
      }

      private byte [] ConvertToByte(sbyte [] b, int startIndex, int count)
      {
        byte [] data = new byte [count];
        for (int i = startIndex; i < count; i++) {
          data [i] = (byte)b [i];
        }
        return data;
      }

      StreamObject m_Object;
    }
    private class WriterBinaryStreamObject : BinaryStreamObject, IWriter
    {
      public WriterBinaryStreamObject (PDFObject obj) { 
        obj.CloneTo (this);
      }

      void IWriter.Write(Stream strm) {
        byte[] b = System.Text.Encoding.ASCII.GetBytes (m_Number + " 0 obj\r\n");
        strm.Write (b, 0, b.Length);
        // The palette is written inline as an indexed color-space array, not as a stream. The high
        // index is the entry count minus one, so a 768-byte palette gives 255.
        string header = "[/Indexed /DeviceRGB " + (((byte[])m_Value).Length / 3 - 1)+ " ("; 
        b = System.Text.Encoding.ASCII.GetBytes (header);
        strm.Write (b, 0, b.Length);

        byte [] by = (byte [])m_Value;
        for (int i = 0; i < by.Length; i++) {
          // Parentheses and backslashes are escaped, and a carriage return is written as \r (a bare one
          // would be read as a line feed), so the binary palette stays a valid literal string.
          if (by[i] == '\r') {
            strm.WriteByte (0x5C); // '\'
            strm.WriteByte ((byte)'r');
            continue;
          }
          if (by[i] == '(' || by[i] == ')' || by[i] == '\\') {
            strm.WriteByte (0x5C); // '\'
          }
          strm.WriteByte (by[i]);
        }
        b = System.Text.Encoding.ASCII.GetBytes (")]\r\nendobj\r\n");
        strm.Write (b, 0, b.Length);
      }
    }

    private class WriterFontFileObject : FontObject.FontFileObject, IWriter {
      public WriterFontFileObject (PDFObject obj) {
        obj.CloneTo (this);
      }

      void IWriter.Write (Stream strm) {
        // The stream is emptied first so only the font data written below is in it; that data is
        // then framed and optionally compressed by WriterStreamObject.
        m_MemoryStream.SetLength(0);
        FontWriter fw = new FontWriter (m_FontReader);

        fw.SetUsedChar (m_useChars, m_glyphIdxs, m_DontOptimize);

        fw.Write (m_MemoryStream);

        WriterStreamObject ws = new WriterStreamObject (this);
        ((IWriter)ws).Write (strm);
      }
    }

    /// <summary>
    /// ToUnicodeObject
    /// </summary>
    private class WriterToUnicodeObject : FontObject.ToUnicodeObject, IWriter {
      public WriterToUnicodeObject (PDFObject obj) {
        obj.CloneTo (this);
      }

      void IWriter.Write (Stream strm) {
        m_MemoryStream = new MemoryStream ();
        System.IO.TextWriter sw = new StreamWriter (m_MemoryStream);
        sw.Write ("/CIDInit /ProcSet findresource begin 12 dict begin begincmap /CMapType 2 def\r\n");
        sw.Write ("1 begincodespacerange <0000> <FFFF> endcodespacerange\r\n");
        // Writes one bfchar entry per used character, mapping glyph index to character code in
        // four lowercase hex digits: glyph 36 for 'A' gives <0024><0041>. m_glyphIdxs needs at
        // least as many entries as m_useChars.
        sw.Write (m_useChars.Length + " beginbfchar\r\n");
        for (var i = 0; i < m_useChars.Length; i++) {
          sw.Write (string.Format("<{0:x4}><{1:x4}>\r\n", m_glyphIdxs[i], (int)m_useChars[i]));
        }

        sw.Write ("endbfchar\r\nendcmap CMapName currentdict /CMap defineresource pop end end");
        // Pushes the StreamWriter's buffered text into m_MemoryStream before WriterStreamObject is
        // built from this object.
        sw.Flush ();
        
        WriterStreamObject ws = new WriterStreamObject (this);
        ((IWriter)ws).Write (strm);
      }
    }
    private class WriterImageObject : ImageObject, IWriter {
      public WriterImageObject (PDFObject obj) {
        obj.CloneTo (this);
      }

      void IWriter.Write(Stream strm) {
        new WriterStreamObject (this);
      }
    }

    /// <summary>
    /// Writer picks one implementation per object by its type and calls Write at the stream's
    /// current position.
    /// </summary>
    internal interface IWriter {
      void Write(Stream strm);
    }
  }
}
