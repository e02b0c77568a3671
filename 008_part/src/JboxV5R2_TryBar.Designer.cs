using Microsoft.VisualBasic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
public partial class JboxV5R2_TryBar : System.Windows.Forms.UserControl
{

    public JboxV5R2_TryBar()
    {
        InitializeComponent();
    }

    // UserControl はコンポーネント一覧に後処理を実行するために dispose をオーバーライドします。
    protected override void Dispose(bool disposing)
    {
        if (disposing)
        {
            if (components is not null)
            {
                components.Dispose();
            }
        }
        base.Dispose(disposing);
    }

    // Windows フォーム デザイナーで必要です。
    private System.ComponentModel.IContainer components;

    private Label _Label1;
    private Label _Label2;
    private Label _Label3;

    internal virtual Label Label1
    {
        get
        {
            return _Label1;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            if (_Label1 is not null)
            {
            }

            _Label1 = value;
            if (_Label1 is not null)
            {
            }
        }
    }

    internal virtual Label Label2
    {
        get
        {
            return _Label2;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            if (_Label2 is not null)
            {
            }

            _Label2 = value;
            if (_Label2 is not null)
            {
            }
        }
    }

    internal virtual Label Label3
    {
        get
        {
            return _Label3;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        set
        {
            if (_Label3 is not null)
            {
            }

            _Label3 = value;
            if (_Label3 is not null)
            {
            }
        }
    }
    // メモ : 以下のプロシージャは Windows フォーム デザイナーで必要です。
    // Windows フォーム デザイナーを使用して変更できます。
    // コード エディタを使って変更しないでください。
    [System.Diagnostics.DebuggerStepThrough()]
    private void InitializeComponent()
    {
            Label1 = new Label();
            Label2 = new Label();
            Label3 = new Label();
            this.SuspendLayout();
            // 
            // Label1
            // 
            Label1.BackColor = Color.Red;
            Label1.Font = new Font("MS UI Gothic", 11.25f, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            Label1.ForeColor = Color.White;
            Label1.Location = new Point(0, 0);
            Label1.Name = "Label1";
            Label1.Size = new Size(80, 18);
            Label1.TabIndex = 0;
            Label1.Text = "練習モード";
            Label1.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // Label2
            // 
            Label2.BackColor = Color.Red;
            Label2.Font = new Font("MS UI Gothic", 11.25f, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            Label2.ForeColor = Color.White;
            Label2.Location = new Point(936, 0);
            Label2.Name = "Label2";
            Label2.Size = new Size(80, 18);
            Label2.TabIndex = 1;
            Label2.Text = "練習モード";
            Label2.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // Label3
            // 
            Label3.Font = new Font("MS UI Gothic", 11.25f, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            Label3.ForeColor = Color.Red;
            Label3.Location = new Point(128, 0);
            Label3.Name = "Label3";
            Label3.Size = new Size(760, 18);
            Label3.TabIndex = 2;
            Label3.Text = "★★★★★★★ 練習モードで動作しています。運用モードのデータには反映されません。 ★★★★★★★";
            Label3.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // JboxV5R2_TryBar
            // 
            this.BackColor = Color.FromArgb(255, 192, 192);
            this.Controls.Add(Label3);
            this.Controls.Add(Label2);
            this.Controls.Add(Label1);
            this.Name = "JboxV5R2_TryBar";
            this.Size = new Size(1016, 18);
            this.ResumeLayout(false);
        }
}
