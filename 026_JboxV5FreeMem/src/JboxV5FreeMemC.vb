' Checks whether a machine has enough memory and spare CPU, and shows the results in a Windows
' Forms window. On load, memory figures are read from WMI, shown in MB and rated against two
' thresholds each; then total CPU usage is sampled and rated. SetStatNg and SetStatWr count bad
' and warning ratings in Count1 and Count2, which DispGuide1 reads, and GetCpuPercent leaves its
' rating in Count3 for DispGuide2. So memory must be rated before DispGuide1 runs, and the CPU
' must be sampled before DispGuide2 runs. The hidden-style labels lb_StOk, lb_StWr and lb_StNg
' serve as templates for status text and colours.
Option Explicit On

Imports System.Management

Partial Public Class JboxV5FreeMem
    Inherits System.Windows.Forms.Form

#Region "宣言"
    '''''''''''''''''''''''''''''''''''''''''''''
    'メモリ情報定数
    Private TotalPhysicalMemorySize As Long 'MBsize (物理メモリ)
    ''' <summary>
    ''' Each figure has two limits. Below the first it is rated bad, below the second it is rated a
    ''' warning, and otherwise its status label keeps its designer text. For example, 512 MB of
    ''' physical memory is not below 256 but is below 1024, so it is a warning.
    ''' </summary>
    Private TotalPhysicalMemorySize1 As Long = 256
    Private TotalPhysicalMemorySize2 As Long = 1024
    Private Free_PhysicalMemorySize As Long 'MBsize (空き物理メモリ)
    Private Free_PhysicalMemorySize1 As Long = 128
    Private Free_PhysicalMemorySize2 As Long = 256
    Private TotalVirtual_MemorySize As Long '(仮想メモリサイズ)
    Private TotalVirtual_MemorySize1 As Long = 256
    Private TotalVirtual_MemorySize2 As Long = 384
    Private Free_Virtual_MemorySize As Long '(利用可能仮想メモリサイズ)
    Private Free_Virtual_MemorySize1 As Long = 128
    Private Free_Virtual_MemorySize2 As Long = 256
    '------------------------------------------
    '判断基準変数
    Private Count1 As Integer = 0
    ''' <summary>
    ''' Count1 and Count2 only grow, and only during DispMemorySize; DispGuide1 looks at whether
    ''' they are above zero.
    ''' </summary>
    Private Count2 As Integer = 0
    ''' <summary>
    ''' -1 means the CPU could not be measured; 0, 1 and 2 mean low, raised and high load.
    ''' </summary>
    Private Count3 As Integer = 0
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
#End Region

    Public Sub New()
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    <STAThread()> _
    Public Shared Sub Main()
        ' Run blocks until the form closes, because it runs the message loop on this STA thread.
        System.Windows.Forms.Application.Run(New JboxV5FreeMem)
    End Sub

    Private Sub bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Close.Click
        Application.Exit()
    End Sub

#Region "メモリ情報を取得"
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'ロード時情報を取得
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub JboxV5FreeMem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Keep this order: the guides read the counters that the display and CPU steps fill in.
        GetMemorySize()
        DispMemorySize()
        'CPU情報を取得し、表示する
        GetCpuPercent()
        DispGuide1()
        DispGuide2()
    End Sub

    Private Sub GetMemorySize()
        Dim wmi As New ManagementClass("Win32_OperatingSystem")
        Dim i As ManagementObject

        ' WMI reports these sizes in kilobytes. If more than one instance came back, the last
        ' one's values would remain.
        Dim mc As ManagementObjectCollection = wmi.GetInstances()
        For Each i In mc
            'ToString()はその項目の値を取得する順に必要、
            ' MBに直します。
            TotalPhysicalMemorySize = CLng(i("TotalVisibleMemorySize").ToString) / 1024
            ' MBに直します。
            Free_PhysicalMemorySize = CLng(i("FreePhysicalMemory").ToString) / 1024
            ' MBに直します。
            TotalVirtual_MemorySize = CLng(i("TotalVirtualMemorySize").ToString) / 1024
            ' MBに直します。
            Free_Virtual_MemorySize = CLng(i("FreeVirtualMemory").ToString) / 1024
            ' CLng(...)/1024 yields a Double, which is rounded into the Long fields. For example,
            ' 8388608 KB becomes 8192 MB.
            i.Dispose()
        Next i
        mc.Dispose()
        wmi.Dispose()
    End Sub

    Private Sub DispMemorySize()
        '------------------------------------------------------------------
        '    取得した情報を画面に表示する
        '------------------------------------------------------------------
        lbv_MemPhsT.Text = TotalPhysicalMemorySize.ToString & "MB"
        lbv_MemPhsF.Text = Free_PhysicalMemorySize.ToString & "MB"
        lbv_MemVirT.Text = TotalVirtual_MemorySize.ToString & "MB"
        lbv_MemVirF.Text = Free_Virtual_MemorySize.ToString & "MB"

        '------------------------------------------------------------------
        '    基準値と比較して状態を表示する
        '------------------------------------------------------------------
        If TotalPhysicalMemorySize < TotalPhysicalMemorySize1 Then
            ' Each bad or warning rating bumps a counter, so a single bad result out of the four
            ' decides the memory guide.
            SetStatNg(lbs_MemPhsT)
        ElseIf TotalPhysicalMemorySize < TotalPhysicalMemorySize2 Then
            SetStatWr(lbs_MemPhsT)
        End If
        If Free_PhysicalMemorySize < Free_PhysicalMemorySize1 Then
            SetStatNg(lbs_MemPhsF)
        ElseIf Free_PhysicalMemorySize < Free_PhysicalMemorySize2 Then
            SetStatWr(lbs_MemPhsF)
        End If
        If TotalVirtual_MemorySize < TotalVirtual_MemorySize1 Then
            SetStatNg(lbs_MemVirT)
        ElseIf TotalVirtual_MemorySize < TotalVirtual_MemorySize2 Then
            SetStatWr(lbs_MemVirT)
        End If
        If Free_Virtual_MemorySize < Free_Virtual_MemorySize1 Then
            SetStatNg(lbs_MemVirF)
        ElseIf Free_Virtual_MemorySize < Free_Virtual_MemorySize2 Then
            SetStatWr(lbs_MemVirF)
        End If

    End Sub

    Private Sub DispGuide1()
        If Count1 > 0 Then
            ' A bad rating outranks warnings. With Count1=1 and Count2=3, the shortage text is
            ' shown, not the slight-shortage text.
            DispGuide1_1_0()
        ElseIf Count2 > 0 Then
            DispGuide1_0_1()
        Else
            DispGuide1_0_0()
        End If
    End Sub

    Private Sub DispGuide2()
        If Count3 < 0 Then
            ' A negative Count3 comes only from the failure paths in GetCpuPercent.
            DispGuide2_X("ＣＰＵの使用％は計測できませんでした。", lb_StWr)
        ElseIf Count3 = 1 Then
            DispGuide2_X("ＣＰＵの使用％が大きくなっています。" & vbCrLf & _
                         "常駐プログラムなどの確認をして下さい。", lb_StWr)
        ElseIf Count3 = 2 Then
            DispGuide2_X("ＣＰＵの負荷状態が非常に大きくなっています。" & vbCrLf & _
                         "動作が不安定になりますので常駐プログラムなどの確認して下さい。", lb_StNg)
        Else
            DispGuide2_X("ＣＰＵの負荷状態は問題ありません。", lb_StOk)
        End If
    End Sub

    Private Sub GetCpuPercent()
        'PerformanceCounterのカテゴリ名、カウンタ名、インスタンス名、コンピュータ名
        Const categoryName As String = "Processor"
        Const counterName As String = "% Processor Time"
        Const instanceName As String = "_Total"
        Const machineName As String = "."

        Dim value As Single
        'PerformanceCounterCategoryが存在しない時は計測できない
        If System.Diagnostics.PerformanceCounterCategory.Exists(categoryName, machineName) = False Then
            ' Without the category there is nothing to read, so the CPU rating is set to "not
            ' measurable" instead of being left at 0, which would read as "no problem".
            Count3 = -1
            Exit Sub
        End If

        'PerformanceCounterが存在しない時は計測できない
        If PerformanceCounterCategory.CounterExists(counterName, categoryName, machineName) = False Then
            Count3 = -1
            Exit Sub
        End If

        'PerformanceCounterのインスタンスを作成する
        Dim pc As System.Diagnostics.PerformanceCounter = Nothing
        ' Any exception while creating the counter or sampling it also ends with Count3 = -1,
        ' after the counter is released.
        Try
            pc = New PerformanceCounter(categoryName, counterName, instanceName, machineName)
            ' The first NextValue on a new counter usually returns 0, so it is discarded and the
            ' result is the sample taken 500 ms later. If that sample is 80, the value is 80 and
            ' is rated 2.
            pc.NextValue()
            'スレッドを待機させる
            Threading.Thread.Sleep(500)
            value = pc.NextValue()
            pc.Dispose()
        Catch ex As Exception
            If pc IsNot Nothing Then pc.Dispose()
            Count3 = -1
            Exit Sub
        End Try

        '値を判定する
        If value < 30 Then
            ' Under 30 rates 0. From 30 up to under 60 rates 1; for example, 45 gives 1. Anything
            ' from 60 up rates 2.
            Count3 = 0
        ElseIf value < 60 Then
            Count3 = 1
        Else
            Count3 = 2
        End If
    End Sub

#End Region

#Region "状態をセットする（主にlb_StOk/lb_StWr/lb_StNgから取得）"
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' 状態をセットする（主にlb_StOk/lb_StWr/lb_StNgから取得）
    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub SetStatWr(ByRef Lb As System.Windows.Forms.Label)
        ' The status label takes both its wording and its colour from the lb_StWr template, so
        ' changing that designer label restyles every warning.
        Lb.Text = lb_StWr.Text
        Lb.BackColor = lb_StWr.BackColor
        Count2 += 1
    End Sub
    Private Sub SetStatNg(ByRef Lb As System.Windows.Forms.Label)
        ' Same as SetStatWr, but copies from lb_StNg and counts into Count1.
        Lb.Text = lb_StNg.Text
        Lb.BackColor = lb_StNg.BackColor
        Count1 += 1
    End Sub
#End Region

#Region "ガイドを表示する"
    '''''''''''''''''''''''''''''''''''''''''''''''
    'ガイドを表示する
    '''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub DispGuide1_0_0()
        ' The panel and the label share the template colour so that the guide area reads as one
        ' coloured block.
        pnl_Guide1.BackColor = lb_StOk.BackColor
        lb_Guide1.BackColor = lb_StOk.BackColor
        lb_Guide1.Text = "このシステムは情報ＢＯＸＶ５Ｒ２の運用に適したメモリがあります。"
    End Sub
    Private Sub DispGuide1_1_0()
        pnl_Guide1.BackColor = lb_StNg.BackColor
        lb_Guide1.BackColor = lb_StNg.BackColor
        lb_Guide1.Text = "このシステムは情報ＢＯＸＶ５Ｒ２の運用に必要なメモリが不足しています。" & vbCrLf & _
                         "動作が遅くなったり、不安定になりご利用に支障をきたす可能性があります。" & vbCrLf & _
                         "常駐プログラムを消す、メモリを増設するなどの対応を強くお奨めします。"
    End Sub
    Private Sub DispGuide1_0_1()
        pnl_Guide1.BackColor = lb_StWr.BackColor
        lb_Guide1.BackColor = lb_StWr.BackColor
        lb_Guide1.Text = "このシステムは情報ＢＯＸＶ５Ｒ２の運用に必要なメモリがやや不足しています。" & vbCrLf & _
                         "動作が遅くなる可能性があります。" & vbCrLf & _
                         "快適にお使いになられるために、メモリを増設するなどの対応をお奨めします。"
    End Sub
    Private Sub DispGuide2_X(ByVal msg As String, ByRef LbBg As System.Windows.Forms.Label)
        ' Only the background colour of the passed label is used; the text comes from msg.
        pnl_Guide2.BackColor = LbBg.BackColor
        lb_Guide2.BackColor = LbBg.BackColor
        lb_Guide2.Text = msg
    End Sub
#End Region

End Class
