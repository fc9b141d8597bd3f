/*
 * Implements a two-button toggle that switches between a calculation mode and a symbol-selection
 * mode. Each click goes through the Mode setter. The setter restyles both buttons: the active one
 * becomes flat, highlighted and leaves the tab order, while the other becomes standard, reachable
 * by tab and focused. The click handlers compare the mode before and after the set and raise
 * ModeChanged only when it really changed. Assigning Mode from code restyles the buttons but never
 * raises the event.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace EasyCalcDialog.Control
{
	/// <summary>
	/// Summary description for FunctionSelector.
	/// </summary>

	public class FunctionSelector : System.Windows.Forms.UserControl
	{

		public enum FunctionMode
		{
			CalcMode,
			SymbolSelectMode,
		} ;

		private System.Windows.Forms.Button btnCalcMode;			// calcボタン
		private System.Windows.Forms.Button btnSymbolSelectMode;	// symbolボタン
		private System.ComponentModel.Container components = null;	// componentコンポーネント

		public event EventHandler ModeChanged;				// モード変更のときのイベント

		/// <summary>
		/// Starts at CalcMode, the enum's zero value, which matches the calc button being styled as
		/// selected in InitializeComponent; assigning CalcMode before any click therefore changes
		/// nothing.
		/// </summary>
		FunctionMode m_dialog_function_mode;				// 現在のモード

		public FunctionSelector()
		{
			this.InitializeComponent();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}

			base.Dispose(disposing);
		}

		#region 
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(FunctionSelector));
		
				this.btnCalcMode = new System.Windows.Forms.Button();
				this.btnSymbolSelectMode = new System.Windows.Forms.Button();
				this.SuspendLayout();
				// 
				// btnCalcMode
				// 
				this.btnCalcMode.BackColor = System.Drawing.SystemColors.HighlightText;
				this.btnCalcMode.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
				this.btnCalcMode.Image = ((System.Drawing.Image)(resources.GetObject("btnCalcMode.Image")));
				this.btnCalcMode.Location = new System.Drawing.Point(8, 0);
				this.btnCalcMode.Name = "btnCalcMode";
				this.btnCalcMode.Size = new System.Drawing.Size(48, 32);
				this.btnCalcMode.TabIndex = 0;
				this.btnCalcMode.TabStop = false;
				this.btnCalcMode.Click += new System.EventHandler(this.btnCalcMode_Click);
				// 
				// btnSymbolSelectMode
				// 
				this.btnSymbolSelectMode.Image = ((System.Drawing.Image)(resources.GetObject("btnSymbolSelectMode.Image")));
				this.btnSymbolSelectMode.Location = new System.Drawing.Point(56, 0);
				this.btnSymbolSelectMode.Name = "btnSymbolSelectMode";
				this.btnSymbolSelectMode.Size = new System.Drawing.Size(48, 32);
				this.btnSymbolSelectMode.TabIndex = 1;
				this.btnSymbolSelectMode.Click += new System.EventHandler(this.btnSymbolSelectMode_Click);
				// 
				// FunctionSelector
				// 
				this.Controls.Add(this.btnSymbolSelectMode);
				this.Controls.Add(this.btnCalcMode);
				this.Name = "FunctionSelector";
				this.Size = new System.Drawing.Size(248, 32);
				this.ResumeLayout(false);

		}
		#endregion

		private void btnCalcMode_Click(object sender, System.EventArgs e)
		{
			// The clicked button is passed on as sender; clicking the button of the mode already
			// active leaves the mode equal and raises nothing.
			FunctionMode org = this.Mode;
			this.Mode = FunctionMode.CalcMode ;
			if ( org != this.Mode )
			{
				if ( this.ModeChanged != null )
					this.ModeChanged( sender, e ) ;
			}
		}

		private void btnSymbolSelectMode_Click(object sender, System.EventArgs e)
		{
			FunctionMode org = this.Mode;
			this.Mode = FunctionMode.SymbolSelectMode ;
			if ( org != this.Mode )
			{
				if ( this.ModeChanged != null )
					this.ModeChanged( sender, e ) ;
			}
		}

		//mode
		public FunctionMode Mode
		{
			set
			{
				// Assigning the current value returns early, so no restyle or focus move happens.
				if ( m_dialog_function_mode != value )
				{
					this.m_dialog_function_mode = value ;

					if ( this.m_dialog_function_mode == FunctionMode.CalcMode )
					{
						this.btnCalcMode.BackColor = SystemColors.HighlightText ;
						this.btnCalcMode.FlatStyle = FlatStyle.Flat ;
						this.btnCalcMode.TabStop = false ;

						this.btnSymbolSelectMode.BackColor = Color.FromKnownColor( KnownColor.Control);
						this.btnSymbolSelectMode.FlatStyle = FlatStyle.Standard;
						this.btnSymbolSelectMode.TabStop = true;
						this.btnSymbolSelectMode.Focus();
					}
					else if ( this.m_dialog_function_mode == FunctionMode.SymbolSelectMode)
					{
						this.btnCalcMode.BackColor = Color.FromKnownColor( KnownColor.Control);
						this.btnCalcMode.FlatStyle = FlatStyle.Standard;
						this.btnCalcMode.TabStop = true;
						this.btnCalcMode.Focus();

						this.btnSymbolSelectMode.BackColor = SystemColors.HighlightText ;
						this.btnSymbolSelectMode.FlatStyle = FlatStyle.Flat ;
						this.btnSymbolSelectMode.TabStop = false ;
					}
				}
			}
			get
			{
				return this.m_dialog_function_mode ;
			}
		}
	}
	
}
