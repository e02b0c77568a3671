/*
 * Wraps a spreadsheet engine (m_XlsCrtR) in a WinForms Component that builds multi-sheet reports
 * from a design workbook, an embedded workbook image or a blank book, then saves them to a file, a
 * stream or a PDF. StartFile, StartCreate and StartEmbed clear any earlier run and open a
 * temporary work book through CreateReport. For each report sheet, PageBegin copies a template
 * sheet to the end of the book. PageStart and PageNext then repeat row blocks through two scratch
 * sheets, and PageEnd removes the scratch sheets and records the sheet's page range. Reading Out
 * or _Out finishes any open page, deletes the original source sheets, settles the sheet names and
 * closes the book. State shared with the helper objects lives in m_FileData, and every error goes
 * through SetError, which raises the Error event.
 */
using System;
using System.IO;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;


namespace VBReport
{
	public delegate void XlsReportEventHandler(object sender, XlsReportEventArgs e);
	public delegate void XlsReportProgressHandler(object sender, XlsReportProgressArgs e);

	[ToolboxBitmap(typeof(VBReport.XlsReport))]
	public class XlsReport : Component
	{
		private IContainer components = null;
		/// <summary>
		/// Backing delegates for the Error and Progress events; OnError and OnProgress invoke them
		/// only when a handler is attached.
		/// </summary>
		private VBReport.XlsReportEventHandler XlsReportErrorEvent;
		private VBReport.XlsReportProgressHandler XlsReportProgressEvent;

		/// <summary>
		/// The spreadsheet engine. Each row, column and cell wrapper below forwards to it, then
		/// copies its ErrorNo into SetError.
		/// </summary>
		XlsCrtR.XlsCrt		m_XlsCrtR;

		XlsStart			m_XlsStart;
		XlsPage				m_XlsPage;
		XlsCell				m_XlsCell;
		XlsOption			m_XlsOption;
		XlsOut				m_XlsOut;
		XlsView				m_XlsView;

		/// <summary>
		/// Used by SetProgress only when m_bProgressDialog is true.
		/// </summary>
		internal	frmProgress	m_Progress;
		
		string				m_strFileName;
		bool				m_bDoubleMode;
		xlScaleMode			m_nScaleMode;
		bool				m_bProgressDialog;
		bool				m_bOverFit;
		string				m_strKeyWord;
		xlErrorNo			m_nErrorNo;
		string				m_strErrorMessage;
		int					m_nDefaultSheet;
		string				m_strDefaultCell;
		xlVarInsertMode		m_nInsertMode;
		bool				m_bUseDesignFile;
		xlVersion			m_nVersion;
		FileData			m_FileData;
		bool				m_bPreView;
		/// <summary>
		/// m_bOpen is true from a successful CreateReport until Out closes the book; m_bBegin is
		/// true from PageBegin until PageEnd.
		/// </summary>
		bool				m_bOpen;
		bool				m_bBegin;

		byte[]				m_bytes;
		bool				m_bEmbed;

		/// <summary>
		/// Running page total across every PageBegin call, returned by GetTotalPage.
		/// </summary>
		int					m_nMaxPage;
		int					m_nPage;
		int					m_nSheetNo;
		/// <summary>
		/// Row-repeat state: m_nStartRow is the zero-based first template row, m_nRowCount the rows
		/// per block (-1 means measure the used area), m_nRowIndex the rows already appended to the
		/// accumulator sheet, m_nStartPage the PageStart count and m_nSNPage the break count.
		/// </summary>
		int					m_nStartRow;
		int					m_nRowCount;
		int					m_nRowIndex;
		int					m_nStartPage;
		bool				m_bUseStartNext;
		int					m_nSNPage;

		bool				m_bSetViewData;
		/// <summary>
		/// m_nSheetCount counts report sheets added by PageBegin; m_nSrcSheetCount is the sheet
		/// count of the opened book, which Out deletes from the front.
		/// </summary>
		int					m_nSheetCount;
		int					m_nSrcSheetCount;

		/// <summary>
		/// Set by reading Start and cleared by setting FileName; PageBegin refuses to run while it
		/// is false.
		/// </summary>
		bool				m_bStart;

		public event XlsReportEventHandler Error
		{
			// Synchronized accessors lock on the component instance while a handler is added or
			// removed.
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add
			{
				XlsReportErrorEvent += value;
			}
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			remove
			{
				XlsReportErrorEvent -= value;
			}
		}

		public event XlsReportProgressHandler Progress
		{
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add
			{
				XlsReportProgressEvent += value;
			}
			[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			remove
			{
				XlsReportProgressEvent -= value;
			}
		}

		protected virtual void OnError(XlsReportEventArgs e)
		{
			if (XlsReportErrorEvent != null)
			{
				XlsReportErrorEvent (this, e);
			}
		}

		protected virtual void OnProgress(XlsReportProgressArgs e) 
		{
			if(XlsReportProgressEvent != null) 
			{
				XlsReportProgressEvent(this, e);
			}
		}

		/// <summary>
		/// Initialize runs only outside design mode, so at design time the engine and helper fields
		/// stay null.
		/// </summary>
		public XlsReport(IContainer container)
		{
			container.Add(this);
			InitializeComponent();

			if (DesignMode == false)
			{
				Initialize();
			}
		}

		public XlsReport()
		{
			InitializeComponent();

			if (DesignMode == false)
			{
				Initialize();
			}
		}

		private void Initialize()
		{
			m_XlsCrtR				= new XlsCrtR.XlsCrt(800912677, typeof(VBReport.XlsReport));

			m_XlsStart				= new XlsStart(this);
			m_XlsPage				= new XlsPage(this);
			m_XlsCell				= new XlsCell(this);
			m_XlsOption				= new XlsOption(this);
			m_XlsOut				= new XlsOut(this);
			m_XlsView				= new XlsView(this);

			m_strFileName			= "";
			m_bDoubleMode			= false;
			m_bProgressDialog		= false;
			m_bOverFit				= false;
			// Default keyword, handed to the engine in CreateReport when a design file is used.
			m_strKeyWord			= "**";
			m_nErrorNo				= xlErrorNo.errNoError;
			m_strErrorMessage		= "";
			m_nDefaultSheet			= 0;
			m_strDefaultCell		= "A1";
			m_nInsertMode			= xlVarInsertMode.vmAll;

			m_FileData				= new VBReport.FileData();
			m_FileData.alSheetData	= new ArrayList();

			m_bUseDesignFile		= true;
			m_bOpen					= false;
			m_bBegin				= false;

			m_nRowIndex				= m_nStartRow = m_nStartPage= m_nSNPage = 0;
			m_nPage					= 0;
			// A row count of -1 tells PageNext to measure the block height itself.
			m_nRowCount				= -1;
			m_bUseStartNext			= false;

			m_bSetViewData			= false;
			m_nSheetCount			= m_nSrcSheetCount = 0;

			m_bytes					= null;
			m_bEmbed				= false;

			m_bStart				= false;
		}

		// データ行削除
		public void RowDelete(int sy)
		{
			// SetError stores the engine's code after every call. A zero code resets ErrorNo
			// without raising Error, so ErrorNo always reflects the last wrapped call.
			m_XlsCrtR.RowDelete(sy, 1);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ行削除・行数指定
		public void RowDelete(int sy, int nCount)
		{
			m_XlsCrtR.RowDelete(sy, nCount);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ行クリア
		public void RowClear(int sy)
		{
			m_XlsCrtR.RowClear(sy, 1);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ行クリア・行数指定
		public void RowClear(int sy, int nCount)
		{
			m_XlsCrtR.RowClear(sy, nCount);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ行挿入
		public void RowInsert(int sy)
		{
			m_XlsCrtR.RowInsert(sy, 1);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ行挿入・行数指定
		public void RowInsert(int sy, int nCount)
		{
			m_XlsCrtR.RowInsert(sy, nCount);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ行コピー
		public void RowCopy(int sy)
		{
			// Single-argument overloads pass fixed defaults (count 1, or destination -1) to the
			// engine's two-argument calls.
			m_XlsCrtR.RowCopy(sy, -1);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ行コピー・コピー先行指定
		public void RowCopy(int sy, int dy)
		{
			m_XlsCrtR.RowCopy(sy, dy);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ行貼り付け
		public void RowPaste(int dy)
		{
			m_XlsCrtR.RowPaste(dy);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ列削除
		public void ColumnDelete(int sx)
		{
			m_XlsCrtR.ColumnDelete(sx, 1);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ列削除・列数指定
		public void ColumnDelete(int sx, int nCount)
		{
			m_XlsCrtR.ColumnDelete(sx, nCount);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ列クリア
		public void ColumnClear(int sx)
		{
			m_XlsCrtR.ColumnClear(sx, 1);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ列クリア・列数指定
		public void ColumnClear(int sx, int nCount)
		{
			m_XlsCrtR.ColumnClear(sx, nCount);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ列挿入
		public void ColumnInsert(int sx)
		{
			m_XlsCrtR.ColumnInsert(sx, 1);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ列挿入・列数指定
		public void ColumnInsert(int sx, int nCount)
		{
			m_XlsCrtR.ColumnInsert(sx, nCount);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ列コピー
		public void ColumnCopy(int sx)
		{
			m_XlsCrtR.ColumnCopy(sx, -1);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ列コピー・コピー先行指定
		public void ColumnCopy(int sx, int dx)
		{
			m_XlsCrtR.ColumnCopy(sx, dx);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ列貼り付け
		public void ColumnPaste(int dx)
		{
			m_XlsCrtR.ColumnPaste(dx);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
		}

		// データ存在範囲取得
		public Size GetMaxData()
		{
			Size ret;

			// The default corner differs from GetMaxArea: bottom-right here, top-left there.
			ret	= m_XlsCrtR.get_MaxData(global::XlsCrtR.xlPoint.xpBottomRight);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);

			return ret;
		}

		// データ存在範囲取得・ポイント指定
		public Size GetMaxData(VBReport.xlPoint pt)
		{
			Size ret;

			ret	= m_XlsCrtR.get_MaxData((XlsCrtR.xlPoint)pt);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);

			return ret;
		}


		// データ領域取得
		public Size GetMaxArea()
		{
			Size ret;

			ret	= m_XlsCrtR.get_MaxArea(global::XlsCrtR.xlPoint.xpTopLeft);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);

			return ret;
		}

		// データ領域取得・ポイント指定
		public Size GetMaxArea(VBReport.xlPoint pt)
		{
			Size ret;

			ret	= m_XlsCrtR.get_MaxArea((XlsCrtR.xlPoint)pt);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);

			return ret;
		}

		// 変数名存在チェック
		public bool VarCheck(string strVarName)
		{
			// Unlike the other wrappers, this does not update ErrorNo.
			return m_XlsCrtR.VarCheck(strVarName);
		}

		// 変数名位置取得
		public Size GetVarNamePos(string strVarName, int nIndex)
		{
			Size ret;

			ret = m_XlsCrtR.get_VarNamePos(strVarName, nIndex);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
			return ret;
		}

		// セル名位置取得
		public Size GetNamePos(string strCellName)
		{
			Size ret;

			ret = m_XlsCrtR.get_NamePos(strCellName);
			SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
			return ret;
		}

		// 外部アクセスタイムアウト値スタンバイ
		public UInt32 WaitTimeout
		{
			set
			{
				m_XlsCrtR.WaitTimeout = value;
			}
		}

		[Category("データ")]
		[Description("デザインファイル名を指定します。")]
		[DefaultValue("")]
		public string FileName
		{
			get
			{
				return m_strFileName;
			}
			set
			{
				// Null becomes "". Changing the file clears m_bStart, so Start must be read again
				// before the next PageBegin.
				m_strFileName = (null==value?"":value);
				m_bStart = false;
			}
		}

		[Browsable(false)]
		public XlsStart Start
		{
			get
			{
				// Reading this property is what satisfies PageBegin's errStart check.
				m_bStart = true;
				return m_XlsStart;
			}
		}

		[Browsable(false)]
		public XlsPage Page
		{
			get
			{
				return m_XlsPage;
			}
		}

		[Browsable(false)]
		public XlsCell Cell(string strCell)
		{
			// The engine records the selection and the same shared XlsCell instance is returned
			// each time, so it always acts on the most recent Cell or Pos call.
			m_XlsCrtR.get_Cell(strCell);
			return m_XlsCell;
		}

		[Browsable(false)]
		public XlsCell Cell(string strCell, int cx, int cy)
		{
			m_XlsCrtR.get_Cell(strCell, cx, cy);
			return m_XlsCell;
		}

		[Browsable(false)]
		public XlsCell Pos(int sx, int sy)
		{
			m_XlsCrtR.get_Pos(sx, sy);
			return m_XlsCell;
		}

		[Browsable(false)]
		public XlsCell Pos(int sx, int sy, int ex, int ey)
		{
			m_XlsCrtR.get_Pos(sx, sy, ex, ey);
			return m_XlsCell;
		}

		[Browsable(false)]
		public XlsOption Option
		{
			get
			{
				return m_XlsOption;
			}
		}

		[Browsable(false)]
		public XlsOut Out
		{
			get
			{
				// Reading Out has side effects. It ends an open page, and then, on the first read
				// only, finalizes the book. Later reads skip this because m_bOpen is false.
				if (m_bBegin == true)
				{
					PageEnd();
					m_bBegin = false;
				}

				if (m_bOpen == true)
				{
					// Source sheets sit before the report sheets, so deleting the first
					// m_nSrcSheetCount moves the report sheets to 0..m_nSheetCount-1. Example: 2
					// source sheets and 3 report sheets at 2-4 end up at 0-2.
					m_XlsCrtR.DelSheet(0, m_nSrcSheetCount);

					// シート名調整
					for (int i = 0; i < m_nSheetCount; i++)
					{
						SheetData sd = (SheetData)m_FileData.alSheetData[i];
						m_XlsCrtR.SheetNo	= i;
						m_XlsCrtR.SheetName	= sd.strSheetName;
						// The name is read back from the engine after it is assigned, so SheetData
						// holds the name the engine actually applied.
						sd.strSheetName		= m_XlsCrtR.SheetName;
						m_FileData.alSheetData[i] = sd;
					}

					m_XlsCrtR.CloseBook(true);
					m_bOpen = false;
				}

				return m_XlsOut;
			}
		}

		[Browsable(false)]
		public XlsOut _Out
		{
			// Same finalization as Out, under a second name.
			get
			{
				if (m_bBegin == true)
				{
					PageEnd();
					m_bBegin = false;
				}

				if (m_bOpen == true)
				{
					m_XlsCrtR.DelSheet(0, m_nSrcSheetCount);

					// シート名調整
					for (int i = 0; i < m_nSheetCount; i++)
					{
						SheetData sd = (SheetData)m_FileData.alSheetData[i];
						m_XlsCrtR.SheetNo	= i;
						m_XlsCrtR.SheetName	= sd.strSheetName;
						sd.strSheetName		= m_XlsCrtR.SheetName;
						m_FileData.alSheetData[i] = sd;
					}

					m_XlsCrtR.CloseBook(true);
					m_bOpen = false;
				}

				return m_XlsOut;
			}
		}

		[Browsable(false)]
		public xlErrorNo ErrorNo
		{
			get
			{
				return m_nErrorNo;
			}
		}

		[Browsable(false)]
		public string ErrorMessage
		{
			get
			{
				// Each error code maps to the resource key spelled like its enum member. A code
				// with no case, such as errNoError, leaves the last stored message in place, which
				// starts out as "".
				System.Resources.ResourceManager rm = new System.Resources.ResourceManager("VBReport.Resource", this.GetType().Assembly);


				switch (m_nErrorNo)
				{
					case xlErrorNo.errDontOpen:
						m_strErrorMessage	= rm.GetString("errDontOpen");
						break;
					case xlErrorNo.errFileHandle:
						m_strErrorMessage	= rm.GetString("errFileHandle");
						break;
					case xlErrorNo.errNotOpen:
						m_strErrorMessage	= rm.GetString("errNotOpen");
						break;
					case xlErrorNo.errSheetNo:
						m_strErrorMessage	= rm.GetString("errSheetNo");
						break;
					case xlErrorNo.errWrite:
						m_strErrorMessage	= rm.GetString("errWrite");
						break;
					case xlErrorNo.errAction:
						m_strErrorMessage	= rm.GetString("errAction");
						break;
					case xlErrorNo.errDataCat:
						m_strErrorMessage	= rm.GetString("errDataCat");
						break;
					case xlErrorNo.errErrorValue:
						m_strErrorMessage	= rm.GetString("errErrorValue");
						break;
					case xlErrorNo.errComboFile:
						m_strErrorMessage	= rm.GetString("errComboFile");
						break;
					case xlErrorNo.errClear:
						m_strErrorMessage	= rm.GetString("errClear");
						break;
					case xlErrorNo.errCopy:
						m_strErrorMessage	= rm.GetString("errCopy");
						break;
					case xlErrorNo.errPaste:
						m_strErrorMessage	= rm.GetString("errPaste");
						break;
					case xlErrorNo.errInsert:
						m_strErrorMessage	= rm.GetString("errInsert");
						break;
					case xlErrorNo.errDelete:
						m_strErrorMessage	= rm.GetString("errDelete");
						break;
					case xlErrorNo.errLength:
						m_strErrorMessage	= rm.GetString("errLength");
						break;
					case xlErrorNo.errLocate:
						m_strErrorMessage	= rm.GetString("errLocate");
						break;
					case xlErrorNo.errAttr:
						m_strErrorMessage	= rm.GetString("errAttr");
						break;
					case xlErrorNo.errParam:
						m_strErrorMessage	= rm.GetString("errParam");
						break;
					case xlErrorNo.errNoData:
						m_strErrorMessage	= rm.GetString("errNoData");
						break;
					case xlErrorNo.errEndOfData:
						m_strErrorMessage	= rm.GetString("errEndOfData");
						break;
					case xlErrorNo.errVarPoint:
						m_strErrorMessage	= rm.GetString("errVarPoint");
						break;
					case xlErrorNo.errBreakCount:
						m_strErrorMessage	= rm.GetString("errBreakCount");
						break;
					case xlErrorNo.errMemory1:
						m_strErrorMessage	= rm.GetString("errMemory1");
						break;
					case xlErrorNo.errMemory2:
						m_strErrorMessage	= rm.GetString("errMemory2");
						break;
					case xlErrorNo.errOther:
						m_strErrorMessage	= rm.GetString("errOther");
						break;
					case xlErrorNo.errFunction:
						m_strErrorMessage	= rm.GetString("errFunction");
						break;
					case xlErrorNo.errDupOpen:
						m_strErrorMessage	= rm.GetString("errDupOpen");
						break;
					case xlErrorNo.errNotExcel:
						m_strErrorMessage	= rm.GetString("errNotExcel");
						break;
					case xlErrorNo.errExcelOpen:
						m_strErrorMessage	= rm.GetString("errExcelOpen");
						break;
					case xlErrorNo.errBeginEnd:
						m_strErrorMessage	= rm.GetString("errBeginEnd");
						break;
					case xlErrorNo.errNotSheet:
						m_strErrorMessage	= rm.GetString("errNotSheet");
						break;
					case xlErrorNo.errAppError:
						m_strErrorMessage	= rm.GetString("errAppError");
						break;
					case xlErrorNo.errStartOut:
						m_strErrorMessage	= rm.GetString("errStartOut");
						break;
					case xlErrorNo.errNotPrinter:
						m_strErrorMessage	= rm.GetString("errNotPrinter");
						break;
					case xlErrorNo.errSaveStop:
						m_strErrorMessage	= rm.GetString("errSaveStop");
						break;
					case xlErrorNo.errCanvasObject:
						m_strErrorMessage	= rm.GetString("errCanvasObject");
						break;
					case xlErrorNo.errSaveAbort:
						m_strErrorMessage	= rm.GetString("errSaveAbort");
						break;
					case xlErrorNo.errNotVariable:
						m_strErrorMessage	= rm.GetString("errNotVariable");
						break;
					case xlErrorNo.errPrintStop:
						m_strErrorMessage	= rm.GetString("errPrintStop");
						break;
					case xlErrorNo.errPrintAbort:
						m_strErrorMessage	= rm.GetString("errPrintAbort");
						break;
					case xlErrorNo.errFileType:
						m_strErrorMessage	= rm.GetString("errFileType");
						break;
					case xlErrorNo.errNowPrint:
						m_strErrorMessage	= rm.GetString("errNowPrint");
						break;
					case xlErrorNo.errPrintStart:
						m_strErrorMessage	= rm.GetString("errPrintStart");
						break;
					case xlErrorNo.errPrintEnd:
						m_strErrorMessage	= rm.GetString("errPrintEnd");
						break;
					case xlErrorNo.errStartNext:
						m_strErrorMessage	= rm.GetString("errStartNext");
						break;
					case xlErrorNo.errInStartNext:
						m_strErrorMessage = rm.GetString("errInStartNext");
						break;
					case xlErrorNo.errVersion:
						m_strErrorMessage = rm.GetString("errVersion");
						break;
					case xlErrorNo.errSaveStream:
						m_strErrorMessage = rm.GetString("errSaveStream");
						break;
					case xlErrorNo.errSaveDelete:
						m_strErrorMessage = rm.GetString("errSaveDelete");
						break;
					case xlErrorNo.errStart:
						m_strErrorMessage = rm.GetString("errStart");
						break;
					case xlErrorNo.errCreate:
						m_strErrorMessage = rm.GetString("errCreate");
						break;
					case xlErrorNo.errTempCreate:
						m_strErrorMessage = rm.GetString("errTempCreate");
						break;
					case xlErrorNo.errTempOpen:
						m_strErrorMessage = rm.GetString("errTempOpen");
						break;
					case xlErrorNo.errStream:
						m_strErrorMessage = rm.GetString("errStream");
						break;
					case xlErrorNo.errProtect:
						m_strErrorMessage = rm.GetString("errProtect");
						break;
					case xlErrorNo.errMutex:
						m_strErrorMessage = rm.GetString("errMutex");
						break;
					case xlErrorNo.errMaxFileName:
						m_strErrorMessage = rm.GetString("errMaxFileName");
						break;
					case xlErrorNo.errInvalidFileName:
						m_strErrorMessage = rm.GetString("errInvalidFileName");
						break;
					case xlErrorNo.errEmbedFile:
						m_strErrorMessage = rm.GetString("errEmbedFile");
						break;
				}

				// ResourceManager.GetString returns null when the key is missing, and a fixed
				// fallback message is returned instead.
				if (m_strErrorMessage == null)
				{
					string msg = "エラーメッセージが取得できません。";

					return msg.Clone() as string;
				}
				else
				{
					return m_strErrorMessage.Clone() as string;
				}
			}
		}


		///// 内部メソッド定義 ///////////////////////////////////////////////
		internal void StartFile()
		{
			// ClearReport deletes the previous work file and InitReport resets counters before the
			// design file named by FileName is opened.
			ClearReport();
			InitReport();

			m_bUseDesignFile = true;
			m_bEmbed		 = false;

			CreateReport();
		}

		internal void StartCreate(VBReport.xlVersion nVersion)
		{
			ClearReport();
			InitReport();

			// The version is used only by CreateBook when no design file is opened.
			m_nVersion = nVersion;

			m_bUseDesignFile = false;
			m_bEmbed		 = false;

			CreateReport();
		}

		internal void StartEmbed(byte[] bytes)
		{
			ClearReport();
			InitReport();

			m_bUseDesignFile = true;
			m_bEmbed		 = true;

			// With null bytes, it returns before CreateReport, so no book is opened.
			if (bytes == null)
			{
				SetError(xlErrorNo.errEmbedFile);
				return;
			}

			// Copies the array, so the caller can change its buffer after this call.
			m_bytes = new Byte[bytes.Length];
			bytes.CopyTo(m_bytes, 0);

			CreateReport();
		}


		// 新規レポートファイル作成
		internal void PageBegin(string strSheetName, string strPage)
		{
			// Checks run in this order: book open, no page pending, non-empty name and page text,
			// and Start read. The first failure sets its error and stops.
			if (m_bOpen == false)
			{
				// 新規レポートのスタート処理を行っていません。
				SetError(xlErrorNo.errStartOut);
				return;
			}

			if (m_bBegin == true)
			{
				// ページ定義処理が終了していません。
				SetError(xlErrorNo.errBeginEnd);
				return;
			}

			if (strSheetName == null || strSheetName.Length == 0)
			{
				// 内部のパラメータが正しくありません。
				SetError(xlErrorNo.errParam);
				return;
			}

			if (strPage == null || strPage.Length == 0)
			{
				// 内部のパラメータが正しくありません。
				SetError(xlErrorNo.errParam);
				return;
			}

			if (m_bStart == false)
			{
				// ライブラリをstartで使用してください。
				SetError(xlErrorNo.errStart);

				return;
			}

			m_nRowIndex		= m_nStartRow = m_nStartPage = 0;
			m_nRowCount		= -1;
			m_nSheetNo		= 0;
			m_nSNPage		= 0;

			m_nPage			= 0;

			// FromTo parses the page text. Its Total is added to the sheet, the file and the
			// running totals, and the failure path below subtracts it again.
			FromTo ft		= new FromTo(strPage);
			int nPage		= ft.Total;
			m_nMaxPage		+= nPage;

			SheetData sd = new SheetData();
			// Example: "Sales" as the third report sheet gives "Sales (3)". The counter is
			// pre-incremented, so the first sheet is "(1)", and {0:#} leaves a string unchanged.
			sd.strSheetName = String.Format("{0:#} ({1:#})", strSheetName, ++m_nSheetCount);
			sd.strPage		= strPage;
			sd.nPageCount = nPage;

			m_FileData.nPageCount += nPage;

			m_FileData.alSheetData.Add(sd);

			m_XlsView.InitViewData(false);
             
			// The current sheet count is the index the new copy will take at the end of the book.
			int sn = m_XlsCrtR.SheetCount;

			if (m_bUseDesignFile == true)
			{
				// The template is found by name, copied to the end, and both the engine's current
				// sheet and m_nSheetNo move to that copy.
				m_nSheetNo = m_XlsCrtR.get_SheetNo2(strSheetName);

				// A missing template sheet closes the book unsaved. The SheetData already added
				// is taken back out of the list.
				if (m_nSheetNo < 0)
				{
					// シート未発見
					SetError(xlErrorNo.errNotSheet);

					m_XlsCrtR.CloseBook(false);
					m_bOpen = false;
					// The pre-decrement undoes the ++ used for the sheet name, so the index points
					// at the entry just added.
					m_FileData.alSheetData.RemoveAt(--m_nSheetCount);
					m_FileData.nPageCount -= nPage;
					m_nMaxPage -= nPage;

					return;
				}

				m_XlsCrtR.CopySheet(m_nSheetNo, sn, "");

				m_XlsCrtR.SheetNo=m_nSheetNo=sn;
			}
			else
			{
				// Without a design file, sheet 0 of the created book serves as the template.
				m_XlsCrtR.CopySheet(0, sn, "");

				m_XlsCrtR.SheetNo=m_nSheetNo=sn;
			}

			m_bBegin = true;
		}

		// ページ内繰り返しスタート処理
		internal void PageStart(int nRowNo, int nRowCount)
		{
			if (m_bUseStartNext == true)
			{
				// ページ内の繰り返し処理中にStartNextを使用することはできません。

				// おかしいが、ここで抜ける記述をする。
				return;
			}


			// The row number is one-based and is stored zero-based.
			m_nStartRow		= nRowNo - 1;
			m_nRowCount		= nRowCount;

			// 最初の処理でないなら、シートを消す
			if (m_nRowIndex != 0)
			{
				m_XlsCrtR.DelSheet(m_nSheetNo + 1, 1);
			}

			m_XlsCrtR.CopySheet(m_nSheetNo, m_nSheetNo + 1, "");

			// 初めての時、テンポラリシート作成
			if (m_nRowIndex == 0)
			{
				m_XlsCrtR.CopySheet(m_nSheetNo, m_nSheetNo + 2, "");
			}

			// Cell writes made between PageStart and PageNext go to the working copy.
			m_XlsCrtR.SheetNo	= m_nSheetNo + 1;

			++m_nStartPage;
			m_bUseStartNext		= true;
		}

		// ページ内繰り返し終了処理
		internal void PageNext(bool bBreak)
		{
			if (m_bUseStartNext == false)
			{
				// ページ内の繰り返し処理を行っていません。

				// おかしいが、ここで抜ける記述をする。
				return;
			}

			// True only on the first pass, before any rows have been appended.
			bool bSigle=(m_nRowIndex==0);

			m_XlsCrtR.SheetNo=m_nSheetNo+1;

			int nRc = m_nRowCount;

			// Example: a used-area height of 9 gives a block of 10 rows.
			if (-1 == nRc)
			{
				Size sz = (Size)m_XlsCrtR.get_MaxArea(global::XlsCrtR.xlPoint.xpTopLeft);

				nRc = sz.Height = sz.Height + 1;
			}

			// Passes the accumulator index, the block's start row, the current append offset and
			// the row count.
			m_XlsCrtR.RowCopyEx(m_nSheetNo+2, m_nStartRow, m_nRowIndex, nRc);

			// On error, m_bUseStartNext stays true and m_nRowIndex is not advanced.
			if (m_XlsCrtR.ErrorNo != 0)
			{
				// キーワード処理時に重大なエラーが発生しました。\n\n無視して処理を継続します。
				SetError(xlErrorNo.errLocate);

				return;
			}

			// Example: after a 10-row first block, the next block is appended at row 10.
			m_nRowIndex += nRc;

			// A break marks the row after the block on the accumulator, and the break count
			// becomes the current sheet's nPageCount. m_nPage is added to the total on every pass
			// except the first.
			if (bBreak == true)
			{
				m_XlsCrtR.SheetNo=m_nSheetNo+2;
				m_XlsCrtR.get_Pos(0, m_nRowIndex).Break = true;

				if (bSigle == false)
				{
					m_nMaxPage += m_nPage;
				}

				++m_nSNPage;

				SheetData sd=(SheetData)m_FileData.alSheetData[m_nSheetCount-1];
				sd.nPageCount=m_nSNPage;
				m_FileData.alSheetData[m_nSheetCount-1]=sd;
			}

			// Leaves the accumulator as the engine's current sheet.
			m_XlsCrtR.SheetNo = m_nSheetNo + 2;
			m_bUseStartNext = false;
		}

		// 名称変更以外ページ終了処理
		internal void PageEnd()
		{
			// A repeat left open is closed as if PageNext(true) had been called.
			if (m_bUseStartNext == true)
			{
				PageNext(true);
			}

			// Runs only if rows were appended. It deletes the page and working sheets, which moves
			// the accumulator to m_nSheetNo, where it takes the report sheet's name.
			if (m_nRowIndex != 0)
			{
				SheetData sd=(SheetData)m_FileData.alSheetData[m_nSheetCount-1];

				m_XlsCrtR.SheetNo=m_nSheetNo;
				m_XlsCrtR.DelSheet(m_nSheetNo, 2);

				m_XlsCrtR.SheetName = sd.strSheetName;

				int nBreakCount		= 0;
				int nBreakCountTmp	= 0;

				m_XlsCrtR.GetBreakCnt(ref nBreakCount, ref nBreakCountTmp);

				// Example: 3 PageStart calls with 2 breaks give 3*(2+1)=9 and "1-9"; 1 call with
				// no breaks gives "1".
				if (1 == m_nStartPage && 0 == nBreakCount)
				{
					sd.strPage		= String.Format("{0:#}", m_nStartPage);
				}
				else
				{
					m_nStartPage	*= (nBreakCount += 1);
					sd.strPage		= String.Format("1-{0:#}", m_nStartPage);
				}

				m_FileData.alSheetData[m_nSheetCount-1]=sd;
			}

			m_bBegin = false;
		}

		// 全体ページ数取得
		internal int GetTotalPage()
		{
			return m_nMaxPage;
		}

		// シート名設定
		internal void SetPageName(string strPageName)
		{
			// Follows Excel's sheet-name limits: at most 31 characters and none of \ / : [ ] ? *.
			// An invalid name leaves the stored name unchanged. A valid name replaces the name of
			// the most recent sheet.
			if (strPageName.Length >= 32)
			{
				// パラメータが正しくありません。
				SetError(xlErrorNo.errParam);
				return;
			}

			for (int i = 0; i < strPageName.Length; i++)
			{
				if (strPageName[i] == '\\' || strPageName[i] == '/' || strPageName[i] == ':'
					|| strPageName[i] == '[' || strPageName[i] == ']' || strPageName[i] == '?'
					|| strPageName[i] == '*')
				{
					// パラメータが正しくありません。
					SetError(xlErrorNo.errParam);
					return;
				}
			}

			SheetData sd=(SheetData)m_FileData.alSheetData[m_nSheetCount-1];
			sd.strSheetName = strPageName;
			m_FileData.alSheetData[m_nSheetCount-1]=sd;
		}

		// ファイル出力
		internal void OutFile2(string strFileName)
		{
			// FileMode.Create overwrites an existing file. An ArgumentException (bad path) maps to
			// errInvalidFileName, and any other failure maps to errSaveAbort.
			if (strFileName == null || strFileName.Length == 0)
			{
				// ファイルを保存できません。
				SetError(xlErrorNo.errSaveAbort);

				return;
			}

			FileStream fs;

			try
			{
				fs = new FileStream(strFileName, FileMode.Create);
			}
			catch (System.ArgumentException)
			{
				// ファイルを保存できません。
				SetError(xlErrorNo.errInvalidFileName);
				return;
			}
			catch
			{
				// ファイルを保存できません。
				SetError(xlErrorNo.errSaveAbort);
				return;
			}

			OutFile2(fs);
			fs.Close();
		}

		// ファイル出力
		internal void OutFile2(Stream strm)
		{
			// Copies the whole work file named in m_FileData into strm. The caller's stream is
			// left open.
			if (m_FileData.alSheetData.Count == 0 || strm == null)
			{
				// ファイルを保存できません。
				SetError(xlErrorNo.errSaveAbort);

				return;
			}

			FileStream fs;

			try
			{
				fs = new FileStream(m_FileData.strFileName, FileMode.Open);

				byte[] bytes = new Byte[fs.Length];

				fs.Read(bytes, 0, (int)fs.Length);
				strm.Write(bytes, 0, (int)fs.Length);
			}
			catch (System.ArgumentException)
			{
				// ファイルを保存できません。
				SetError(xlErrorNo.errInvalidFileName);
				return;
			}
			catch
			{
				// ファイルを保存できません。
				SetError(xlErrorNo.errSaveAbort);
				return;
			}

			fs.Close();
		}

		// PDF出力
		internal void OutPDF(string strFileName)
		{
			if (strFileName == null || strFileName.Length == 0)
			{
				// ファイルを保存できません。
				SetError(xlErrorNo.errSaveAbort);

				return;
			}

			FileStream fs;

			try
			{
				fs = new FileStream(strFileName, FileMode.Create);
			}
			catch (System.ArgumentException)
			{
				// ファイルを保存できません。
				SetError(xlErrorNo.errInvalidFileName);
				return;
			}
			catch
			{
				// ファイルを保存できません。
				SetError(xlErrorNo.errSaveAbort);
				return;
			}

			OutPDF(fs);
			fs.Close();
		}

		// PDF出力
		internal void OutPDF(Stream strm)
		{
			// A null stream gives errSaveAbort; no report sheets gives errStartOut.
			if (strm == null)
			{
				// ファイルを保存できません。
				SetError(xlErrorNo.errSaveAbort);
				return;
			}

			if (m_FileData.alSheetData.Count == 0)
			{
				SetError(xlErrorNo.errStartOut);
				return;
			}

			// Builds view data once, then renders all m_nSheetCount sheets to PDF.
			SetViewData();

			m_XlsView.ViewSavePDF(strm, m_nSheetCount);
		}

		// レポート出力中断
		internal void OutCancel()
		{
			// Deletes the work file and forces view data to be rebuilt next time.
			ClearReport();
			GetWorkFile(false);

			m_bPreView = m_bSetViewData = false;
		}


		///// プロパティ定義 /////////////////////////////////////////////////
		internal XlsCrtR.XlsCrt XlsCrtR
		{
			get
			{
				return m_XlsCrtR;
			}
		}

		// 倍角出力モード
		internal bool DoubleMode
		{
			set
			{
				m_bDoubleMode = value;
			}
			get
			{
				return m_bDoubleMode;
			}
		}

		// 画面表示出力拡大モード
		internal xlScaleMode CanvasScale
		{
			set
			{
				m_nScaleMode = value;
			}
			get
			{
				return m_nScaleMode;
			}
		}

		// 処理状況表示
		internal bool ProgressDialog
		{
			set
			{
				m_bProgressDialog = value;
			}
			get
			{
				return m_bProgressDialog;
			}
		}

		internal bool OverFit
		{
			set
			{
				m_bOverFit = value;
			}
			get
			{
				return m_bOverFit;
			}
		}

		internal string KeyWord
		{
			set
			{
				m_strKeyWord = value;
			}
			get
			{
				return m_strKeyWord;
			}
		}


		// 作業テンポラリシート
		internal int DefaultSheet
		{
			set
			{
				m_nDefaultSheet = value;
			}
			get
			{
				return m_nDefaultSheet;
			}
		}

		// 作業テンポラリセル
		internal string DefaultCell
		{
			set
			{
				m_strDefaultCell = value;
			}
			get
			{
				return m_strDefaultCell;
			}
		}

		// PDF出力プロパティ
		internal string PDFTitle
		{
			set
			{
				m_XlsView.PDFTitle = value;
			}
		}

		internal string PDFAuthor
		{
			set
			{
				m_XlsView.PDFAuthor = value;
			}
		}

		internal string PDFSubject
		{
			set
			{
				m_XlsView.PDFSubject = value;
			}
		}

		internal string PDFCreator
		{
			set
			{
				m_XlsView.PDFCreator = value;
			}
		}

		internal string PDFProducer
		{
			set
			{
				m_XlsView.PDFProducer = value;
			}
		}

		internal xlImageType PDFImageType
		{
			set
			{
				m_XlsView.PDFImageType = value;
			}
		}

		// 埋め込みフォント名ファイル
		internal string[] PDFEmbedFonts
		{
			set
			{
				m_XlsView.PDFEmbedFonts = value;
			}
		}

		// 安全出力
		internal xlVarInsertMode VarInsertMode
		{
			set
			{
				m_nInsertMode = value;
			}
		}

		internal bool IsInStartNext()
		{
			return m_bUseStartNext;
		}

		// 行数オフセット取得
		internal int GetRowOffset()
		{
			// Example: m_nRowIndex 20 and m_nStartRow 4 give an offset of 16.
			return m_nRowIndex - m_nStartRow;
		}

		// 画面・印刷データ参照メソッド
		internal FileData GetFileData()
		{
			return m_FileData;
		}

		// プリンタ名取得
		internal string GetPrinterName()
		{
			return m_XlsView.GetSelectedPrinter();
		}



		// ファイル処理メソッド
		private void GetWorkFile(bool bDelete)
		{
		}

		private void ClearReport()
		{
			// Delete failures are ignored, including the empty path before any report has been
			// created.
			try
			{
				File.Delete(m_FileData.strFileName);
			}
			catch
			{
			}

			m_FileData.strFileName 	= "";
			m_FileData.alSheetData.Clear();
			m_FileData.nPageCount	= 0;

			m_bytes					= null;
			m_bEmbed				= false;
		}

		private void InitReport()
		{
			m_bPreView = m_bSetViewData = false;

			// m_nSheetCount resets here, while m_FileData's list is cleared by ClearReport. Start
			// methods call both, so they stay in step.
			m_XlsView.InitViewData(true);

			m_nMaxPage = 0;
			m_nErrorNo = xlErrorNo.errNoError;
			m_strErrorMessage = "";

			m_nSheetCount = 0;
		}

		private void CreateReport()
		{
			// GetTempFileName creates an empty file. Deleting it keeps only a unique path for the
			// engine to write to.
			m_FileData.strFileName = System.IO.Path.GetTempFileName();
			try
			{
				File.Delete(m_FileData.strFileName);
			}
			catch
			{
			}

			if (m_bUseDesignFile == true)
			{
				// デザインフォーマットファイル使用
				m_XlsCrtR.KeyWord		= m_strKeyWord;
				m_XlsCrtR.VarInsertMode	= m_nInsertMode;

				if (m_bEmbed == false)
				{
					m_XlsCrtR.OpenBook(m_FileData.strFileName, m_strFileName);
				}
				else
				{
					m_XlsCrtR.OpenBookEmbed(m_FileData.strFileName, m_bytes);
				}

				if (m_XlsCrtR.ErrorNo != 0)
				{
					SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
					return;
				}

				int nVersion = 0;
				m_XlsCrtR.GetVersion(ref nVersion);

				// A version of zero closes the book without saving, and m_bOpen stays false.
				if (nVersion == 0)
				{
					// バージョン判定が取得できませんでした。
					SetError(xlErrorNo.errVersion);
					m_XlsCrtR.CloseBook(false);
					return;
				}

				m_nVersion = (xlVersion)nVersion;
			}
			else
			{
				// デザインフォーマットファイル不使用
				m_XlsCrtR.CreateBook(m_FileData.strFileName, 1 , (int)m_nVersion);

				if (m_XlsCrtR.ErrorNo != 0)
				{
					SetError((xlErrorNo)m_XlsCrtR.ErrorNo);
					return;
				}
			}

			// Recorded so Out can delete these original sheets later.
			m_nSrcSheetCount = m_XlsCrtR.SheetCount;

			m_bOpen = true;
		}

		private void SetViewData()
		{
			// Cached until InitReport or OutCancel clears m_bSetViewData. Every sheet is
			// registered before TermData, and each sheet's rendered page count is then stored in
			// nRealPageCount.
			if (m_bSetViewData == true)
			{
				return;
			}

			string fn = m_FileData.strFileName;

			m_XlsView.InitData();

			for (int i = 0; i < m_nSheetCount; i++)
			{
				SheetData sd = (SheetData)m_FileData.alSheetData[i];
				m_XlsView.SetData(fn, sd.strSheetName, i, sd.strPage);
			}

			m_XlsView.TermData(true);

			// データ数保存
			for (int i = 0; i < m_nSheetCount; i++)
			{
				SheetData sd =(SheetData)m_FileData.alSheetData[i];
				sd.nRealPageCount=m_XlsView.GetPageCount(i);
				m_FileData.alSheetData[i]=sd;
			}

			m_bSetViewData = true;
		}


		///// エラー制御 /////////////////////////////////////////////////////
		internal void SetError(xlErrorNo nErrorNo)
		{
			// Always stores the code, but raises Error only for a non-zero code.
			m_nErrorNo = nErrorNo;
			if (m_nErrorNo != 0)
			{
				XlsReportEventArgs e = new XlsReportEventArgs(m_nErrorNo);
				OnError(e);
			}
		}


		///// 進捗状況処理 ///////////////////////////////////////////////////
		// 内部メソッド
		internal bool SetProgress(xlProgressType nType, int nCount, int nTotal)
		{
			// Returns true when a stop is requested: either a Progress handler set Stop, or the
			// dialog reports it. DoEvents keeps the dialog responsive during long runs.
			bool blRet = false;

			// 標準レポートコンポーネント仕様
			if (m_bProgressDialog == false)
			{
				XlsReportProgressArgs e = new XlsReportProgressArgs(nType, nCount, nTotal, blRet);
				OnProgress(e);
				blRet = e.Stop;
			}
			else
			{
				m_Progress.SetPage(nTotal, nCount);
				blRet = m_Progress.GetState();

				Application.DoEvents();
			}

			return blRet;
		}


		// release resources if any are in use ----------------------------
		protected override void Dispose( bool disposing )
		{
			// Deletes the work file and closes views before disposing child components.
			ClearReport();
			GetWorkFile(false);

			m_XlsView.AllClose();

			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}

			base.Dispose(disposing);
		}
	
		// required method for designer support - do not modify -----------
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
	}
}
