/*
 * Collects trade-search filters in a Windows Forms user control and exposes each one as a
 * property: exchange, market and segment, back-office account, symbol and series, instrument name,
 * expiry, strike, option type, buy/sell, intraday/delivery, and the group, individual or aggregate
 * choice. On Load it fills the fixed combos and resets the token arrays to -1. Outside the
 * designer it also fetches the shared helper singletons, which fill the exchange, market and
 * segment combos and later turn combo text into IDs and symbol lists. Combo events then cascade.
 * An exchange change refreshes markets, segments and symbols. A market change also reloads
 * expiries and strikes. A segment change enables or clears the dependent fields. Getters that need
 * the helpers return fallback values until Load has run outside the designer.
 */
using System;
using System.Windows.Forms;
using GUI;
using System.Drawing;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Constants;
using Utilities;
namespace SearchControl
{
	public class SearchControl : cmpUserControl
	{
		
		private UtilitiesHelper.UtilityLoginDetails mobjUtilityLoginDetails;
		/// <summary>
		/// Static, so every instance of the control shares it, and the most recent Load reassigns
		/// it; the ID and expiry getters test it for null to detect that Load has not yet run.
		/// </summary>
		private static UtilitiesHelper.UtilityEMS mobjUtilityEMS;
		private static UtilitiesHelper.UtilityScript mobjUtilityScript;
        bool mblnBuySell;
		bool mblnExchange;
        bool mblnInstrumentType;
        bool mblnOptionType;
        bool mblnIntraDay;
        bool mblnSegment;
        bool mblnSymbol;
        bool mblnSeries;
        bool mblnDisableFields;
        bool mblnDisableBuyIntra;
        bool mblnShowAccount;
        
        /// <summary>
        /// The order matters: SelectedBuySell reports the selected index, so "0" means All, "1" Buy
        /// and "2" Sell.
        /// </summary>
        string[] mstrArrBuySell = {
		"All",
		"Buy",
		"Sell"
	};
        
        bool mblnShowProfile;
        bool mblnShowId;
        bool mblnShowIntradayBuySell;
        bool mblnShowAggregate;
        bool mblnShowExpiryDate;
		bool mblnShowStrikePrice;
		bool mblnShowBackOfficeNProfile;
        
        /// <summary>
        /// Loaded into the option-type combo for the equity futures and options segments;
        /// SelectedOptionType treats index 0 ("All") as no filter.
        /// </summary>
        string[] mstrArrOptionType = {
		"All",
		"Call",
		"Put"
	};
		
		/// <summary>
		/// SelectDay maps these entries to "N" for Intraday, "Y" for Delivery and "" for All.
		/// </summary>
		string[] mstrArrIntraday = {
		"All",
		"Intraday",
		"Delivery"
	};
		
		/// <summary>
		/// Ten slots, each set to -1 on Load; the public getters hand out this same array rather
		/// than a copy.
		/// </summary>
		long[] mlngSecurityTokens;
        long[] mlngContractTokens;
        string[] ValidExchanges;
        string[] ValidMarkets;
        string[] ValidSegments;
        bool mblnFillingExMkSegCombos;

		private System.ComponentModel.IContainer components;
		internal System.Windows.Forms.Panel pnlOptionType;
		internal GUI.cmpCombobox cmbOptionType;
		internal GUI.cmpLabel lblOptionType;
		internal GUI.cmpTextbox txtId;
		internal GUI.cmpPanel pnlSeach;
		internal GUI.cmpPanel pnlIdGroup;
		internal GUI.cmpPanel pnlId;
		internal GUI.cmpLabel lblId;
		internal GUI.cmpPanel pnlUserTypes;
		internal GUI.cmpRadioButton optIndividual;
		internal System.Windows.Forms.ToolTip tlpTip;
		internal GUI.cmpRadioButton optGroup;
		internal GUI.cmpCheckbox chkGroupAggregate;
		internal GUI.cmpPanel pnlBuySellIntraDay;
		internal GUI.cmpPanel pnlIntraDay;
		internal GUI.cmpCombobox cmbIntraday;
		internal GUI.cmpLabel lblIntraday;
		internal GUI.cmpPanel pnlBuySell;
		internal GUI.cmpLabel lblBuySell;
		internal GUI.cmpCombobox cmbBuySell;
		internal GUI.cmpPanel pnlSecurityContract;
		internal GUI.cmpPanel pnlContract;
		internal System.Windows.Forms.Panel pnlExpiryDate;
		internal GUI.cmpLabel lblExpiryDate;
		internal ExpiryDateControl.ExpiryDateControl ctlExpiryDateControl;
		internal GUI.cmpCombobox cmbExpiryDate;
		internal GUI.cmpCombobox CmpCombobox1;
		internal System.Windows.Forms.Panel pnlInstrumentName;
		internal GUI.cmpTextbox txtInstrumentName;
		internal GUI.cmpLabel lblInstrumentName;
		internal GUI.cmpPanel pnlSecurity;
		internal GUI.cmpTextbox txtSeries;
		internal GUI.cmpLabel lblSeries;
		internal GUI.AutoCompleteTextBox txtSymbol;
		internal GUI.cmpLabel lblSymbol;
		internal GUI.cmpPanel pnlUserExchange;
		internal GUI.cmpPanel pnlBackOfficeId;
		internal GUI.cmpLabel lblLoginId;
		internal LoginBackOfficeIdControl.BackOffice ctlBackOffice;
		internal GUI.cmpPanel pnlExchangeMktSegment;
		internal GUI.cmpCombobox cmbExchanges;
		internal GUI.cmpLabel lblSegment;
		internal GUI.cmpLabel lblMarket;
		internal GUI.cmpLabel lblExchange;
		internal GUI.cmpCombobox cmbMarket;
		internal GUI.cmpCombobox cmbSegments;
		internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel1;
		internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel2;
		internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel3;
		internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel4;
		internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel5;
		internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel6;
		internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel7;
		internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel9;
		internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel10;
		internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel8;
		internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel11;
		internal System.Windows.Forms.Panel pnlStrikePrice;
		internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel12;
		internal GUI.cmpLabel lblStrikePrice;
		internal GUI.cmpCombobox cboStrikePrice;
		internal GUI.cmpCombobox cboStartDate1;

		/// <summary>
		/// Hooks Load and GotFocus before InitializeComponent builds the child controls, then sets
		/// the defaults that Load and the segment handler read.
		/// </summary>
		public SearchControl()
		{
			this.Load += new EventHandler(ctlListSearchControl_Load);
			this.GotFocus += new EventHandler(SearchControl_GotFocus);
			mblnIntraDay = true;
			mblnDisableFields = true;
			mblnDisableBuyIntra = true;
			mblnShowIntradayBuySell = true;
			mblnShowStrikePrice = true;
			mblnShowBackOfficeNProfile = true;
			mlngSecurityTokens = new long[10];
			mlngContractTokens = new long[10];
			InitializeComponent();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		[System.Diagnostics.DebuggerStepThrough]
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.pnlOptionType = new System.Windows.Forms.Panel();
			this.TableLayoutPanel6 = new System.Windows.Forms.TableLayoutPanel();
			this.cmbOptionType = new GUI.cmpCombobox(this.components);
			this.lblOptionType = new GUI.cmpLabel(this.components);
			this.txtId = new GUI.cmpTextbox(this.components);
			this.pnlSeach = new GUI.cmpPanel(this.components);
			this.pnlIdGroup = new GUI.cmpPanel(this.components);
			this.TableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
			this.pnlId = new GUI.cmpPanel(this.components);
			this.TableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
			this.lblId = new GUI.cmpLabel(this.components);
			this.pnlUserTypes = new GUI.cmpPanel(this.components);
			this.optIndividual = new GUI.cmpRadioButton(this.components);
			this.optGroup = new GUI.cmpRadioButton(this.components);
			this.chkGroupAggregate = new GUI.cmpCheckbox(this.components);
			this.pnlBuySellIntraDay = new GUI.cmpPanel(this.components);
			this.TableLayoutPanel3 = new System.Windows.Forms.TableLayoutPanel();
			this.pnlBuySell = new GUI.cmpPanel(this.components);
			this.TableLayoutPanel4 = new System.Windows.Forms.TableLayoutPanel();
			this.lblBuySell = new GUI.cmpLabel(this.components);
			this.cmbBuySell = new GUI.cmpCombobox(this.components);
			this.pnlIntraDay = new GUI.cmpPanel(this.components);
			this.TableLayoutPanel5 = new System.Windows.Forms.TableLayoutPanel();
			this.cmbIntraday = new GUI.cmpCombobox(this.components);
			this.lblIntraday = new GUI.cmpLabel(this.components);
			this.pnlSecurityContract = new GUI.cmpPanel(this.components);
			this.pnlStrikePrice = new System.Windows.Forms.Panel();
			this.TableLayoutPanel12 = new System.Windows.Forms.TableLayoutPanel();
			this.lblStrikePrice = new GUI.cmpLabel(this.components);
			this.cboStrikePrice = new GUI.cmpCombobox(this.components);
			this.pnlExpiryDate = new System.Windows.Forms.Panel();
			this.TableLayoutPanel8 = new System.Windows.Forms.TableLayoutPanel();
			this.lblExpiryDate = new GUI.cmpLabel(this.components);
			this.ctlExpiryDateControl = new ExpiryDateControl.ExpiryDateControl();
			this.cmbExpiryDate = new GUI.cmpCombobox(this.components);
			this.CmpCombobox1 = new GUI.cmpCombobox(this.components);
			this.pnlContract = new GUI.cmpPanel(this.components);
			this.pnlInstrumentName = new System.Windows.Forms.Panel();
			this.TableLayoutPanel9 = new System.Windows.Forms.TableLayoutPanel();
			this.txtInstrumentName = new GUI.cmpTextbox(this.components);
			this.lblInstrumentName = new GUI.cmpLabel(this.components);
			this.pnlSecurity = new GUI.cmpPanel(this.components);
			this.TableLayoutPanel10 = new System.Windows.Forms.TableLayoutPanel();
			this.txtSeries = new GUI.cmpTextbox(this.components);
			this.txtSymbol = new GUI.AutoCompleteTextBox();
			this.lblSeries = new GUI.cmpLabel(this.components);
			this.lblSymbol = new GUI.cmpLabel(this.components);
			this.pnlBackOfficeId = new GUI.cmpPanel(this.components);
			this.TableLayoutPanel11 = new System.Windows.Forms.TableLayoutPanel();
			this.ctlBackOffice = new LoginBackOfficeIdControl.BackOffice();
			this.lblLoginId = new GUI.cmpLabel(this.components);
			this.pnlUserExchange = new GUI.cmpPanel(this.components);
			this.pnlExchangeMktSegment = new GUI.cmpPanel(this.components);
			this.TableLayoutPanel7 = new System.Windows.Forms.TableLayoutPanel();
			this.cmbSegments = new GUI.cmpCombobox(this.components);
			this.lblSegment = new GUI.cmpLabel(this.components);
			this.cmbExchanges = new GUI.cmpCombobox(this.components);
			this.cmbMarket = new GUI.cmpCombobox(this.components);
			this.lblMarket = new GUI.cmpLabel(this.components);
			this.lblExchange = new GUI.cmpLabel(this.components);
			this.tlpTip = new System.Windows.Forms.ToolTip(this.components);
			this.pnlOptionType.SuspendLayout();
			this.TableLayoutPanel6.SuspendLayout();
			this.pnlSeach.SuspendLayout();
			this.pnlIdGroup.SuspendLayout();
			this.TableLayoutPanel1.SuspendLayout();
			this.pnlId.SuspendLayout();
			this.TableLayoutPanel2.SuspendLayout();
			this.pnlUserTypes.SuspendLayout();
			this.pnlBuySellIntraDay.SuspendLayout();
			this.TableLayoutPanel3.SuspendLayout();
			this.pnlBuySell.SuspendLayout();
			this.TableLayoutPanel4.SuspendLayout();
			this.pnlIntraDay.SuspendLayout();
			this.TableLayoutPanel5.SuspendLayout();
			this.pnlSecurityContract.SuspendLayout();
			this.pnlStrikePrice.SuspendLayout();
			this.TableLayoutPanel12.SuspendLayout();
			this.pnlExpiryDate.SuspendLayout();
			this.TableLayoutPanel8.SuspendLayout();
			this.ctlExpiryDateControl.SuspendLayout();
			this.pnlContract.SuspendLayout();
			this.pnlInstrumentName.SuspendLayout();
			this.TableLayoutPanel9.SuspendLayout();
			this.pnlSecurity.SuspendLayout();
			this.TableLayoutPanel10.SuspendLayout();
			this.pnlBackOfficeId.SuspendLayout();
			this.TableLayoutPanel11.SuspendLayout();
			this.pnlUserExchange.SuspendLayout();
			this.pnlExchangeMktSegment.SuspendLayout();
			this.TableLayoutPanel7.SuspendLayout();
			this.SuspendLayout();
			//
			// pnlOptionType
			//
			this.pnlOptionType.BackColor = System.Drawing.Color.Transparent;
			this.pnlOptionType.Controls.Add(this.TableLayoutPanel6);
			this.pnlOptionType.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlOptionType.Location = new System.Drawing.Point(0, 95);
			this.pnlOptionType.Name = "pnlOptionType";
			this.pnlOptionType.Size = new System.Drawing.Size(237, 25);
			this.pnlOptionType.TabIndex = 2;
			//
			// TableLayoutPanel6
			//
			this.TableLayoutPanel6.ColumnCount = 2;
			this.TableLayoutPanel6.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30F));
			this.TableLayoutPanel6.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70F));
			this.TableLayoutPanel6.Controls.Add(this.cmbOptionType, 1, 0);
			this.TableLayoutPanel6.Controls.Add(this.lblOptionType, 0, 0);
			this.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill;
			this.TableLayoutPanel6.Location = new System.Drawing.Point(0, 0);
			this.TableLayoutPanel6.Name = "TableLayoutPanel6";
			this.TableLayoutPanel6.RowCount = 1;
			this.TableLayoutPanel6.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.TableLayoutPanel6.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.TableLayoutPanel6.Size = new System.Drawing.Size(237, 25);
			this.TableLayoutPanel6.TabIndex = 0;
			//
			// cmbOptionType
			//
			this.cmbOptionType.BackColor = System.Drawing.Color.White;
			this.cmbOptionType.Dock = System.Windows.Forms.DockStyle.Fill;
			this.cmbOptionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbOptionType.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.cmbOptionType.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.cmbOptionType.ForeColor = System.Drawing.SystemColors.ControlText;
			this.cmbOptionType.Location = new System.Drawing.Point(74, 3);
			this.cmbOptionType.Name = "cmbOptionType";
			this.cmbOptionType.Size = new System.Drawing.Size(160, 21);
			this.cmbOptionType.TabIndex = 2;
			//
			// lblOptionType
			//
			this.lblOptionType.AutoSize = true;
			this.lblOptionType.BackColor = System.Drawing.Color.Transparent;
			this.lblOptionType.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblOptionType.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblOptionType.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.lblOptionType.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblOptionType.Location = new System.Drawing.Point(3, 0);
			this.lblOptionType.Name = "lblOptionType";
			this.lblOptionType.Size = new System.Drawing.Size(65, 25);
			this.lblOptionType.SkipBackColorOverride = false;
			this.lblOptionType.SkipFontOverride = false;
			this.lblOptionType.SkipForeColorOverride = false;
			this.lblOptionType.TabIndex = 3;
			this.lblOptionType.Text = "Opt.Type";
			this.lblOptionType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			// txtId
			//
			this.txtId.BackColor = System.Drawing.Color.White;
			this.txtId.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.txtId.Dock = System.Windows.Forms.DockStyle.Fill;
			this.txtId.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.txtId.ForeColor = System.Drawing.SystemColors.ControlText;
			this.txtId.Location = new System.Drawing.Point(26, 3);
			this.txtId.MaxLength = 15;
			this.txtId.Name = "txtId";
			this.txtId.Size = new System.Drawing.Size(117, 20);
			this.txtId.TabIndex = 29;
			this.txtId.Visible = false;
			//
			// pnlSeach
			//
			this.pnlSeach.AutoSize = true;
			this.pnlSeach.BackColor = System.Drawing.SystemColors.Window;
			this.pnlSeach.Controls.Add(this.pnlIdGroup);
			this.pnlSeach.Controls.Add(this.pnlBuySellIntraDay);
			this.pnlSeach.Controls.Add(this.pnlSecurityContract);
			this.pnlSeach.Controls.Add(this.pnlBackOfficeId);
			this.pnlSeach.Controls.Add(this.pnlUserExchange);
			this.pnlSeach.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.pnlSeach.ForeColor = System.Drawing.SystemColors.ControlText;
			this.pnlSeach.Location = new System.Drawing.Point(8, 19);
			this.pnlSeach.Name = "pnlSeach";
			this.pnlSeach.Size = new System.Drawing.Size(237, 378);
			this.pnlSeach.SkipBackColorOverride = false;
			this.pnlSeach.SkipForeColorOverride = false;
			this.pnlSeach.TabIndex = 2;
			//
			// pnlIdGroup
			//
			this.pnlIdGroup.BackColor = System.Drawing.SystemColors.Window;
			this.pnlIdGroup.Controls.Add(this.TableLayoutPanel1);
			this.pnlIdGroup.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlIdGroup.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.pnlIdGroup.ForeColor = System.Drawing.SystemColors.ControlText;
			this.pnlIdGroup.Location = new System.Drawing.Point(0, 305);
			this.pnlIdGroup.Margin = new System.Windows.Forms.Padding(0);
			this.pnlIdGroup.Name = "pnlIdGroup";
			this.pnlIdGroup.Size = new System.Drawing.Size(237, 61);
			this.pnlIdGroup.SkipBackColorOverride = false;
			this.pnlIdGroup.SkipForeColorOverride = false;
			this.pnlIdGroup.TabIndex = 14;
			//
			// TableLayoutPanel1
			//
			this.TableLayoutPanel1.ColumnCount = 2;
			this.TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 36F));
			this.TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 64F));
			this.TableLayoutPanel1.Controls.Add(this.pnlId, 1, 0);
			this.TableLayoutPanel1.Controls.Add(this.pnlUserTypes, 0, 0);
			this.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.TableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
			this.TableLayoutPanel1.Name = "TableLayoutPanel1";
			this.TableLayoutPanel1.RowCount = 1;
			this.TableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.TableLayoutPanel1.Size = new System.Drawing.Size(237, 61);
			this.TableLayoutPanel1.TabIndex = 0;
			//
			// pnlId
			//
			this.pnlId.BackColor = System.Drawing.SystemColors.Window;
			this.pnlId.Controls.Add(this.TableLayoutPanel2);
			this.pnlId.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pnlId.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.pnlId.ForeColor = System.Drawing.SystemColors.ControlText;
			this.pnlId.Location = new System.Drawing.Point(88, 3);
			this.pnlId.Name = "pnlId";
			this.pnlId.Size = new System.Drawing.Size(146, 55);
			this.pnlId.SkipBackColorOverride = false;
			this.pnlId.SkipForeColorOverride = false;
			this.pnlId.TabIndex = 12;
			this.pnlId.Visible = false;
			//
			// TableLayoutPanel2
			//
			this.TableLayoutPanel2.ColumnCount = 2;
			this.TableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.17647F));
			this.TableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 83.82353F));
			this.TableLayoutPanel2.Controls.Add(this.txtId, 1, 0);
			this.TableLayoutPanel2.Controls.Add(this.lblId, 0, 0);
			this.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Top;
			this.TableLayoutPanel2.Location = new System.Drawing.Point(0, 0);
			this.TableLayoutPanel2.Name = "TableLayoutPanel2";
			this.TableLayoutPanel2.RowCount = 1;
			this.TableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.TableLayoutPanel2.Size = new System.Drawing.Size(146, 34);
			this.TableLayoutPanel2.TabIndex = 0;
			//
			// lblId
			//
			this.lblId.AutoSize = true;
			this.lblId.BackColor = System.Drawing.SystemColors.Window;
			this.lblId.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblId.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblId.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.lblId.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblId.Location = new System.Drawing.Point(3, 0);
			this.lblId.Name = "lblId";
			this.lblId.Size = new System.Drawing.Size(17, 34);
			this.lblId.SkipBackColorOverride = false;
			this.lblId.SkipFontOverride = false;
			this.lblId.SkipForeColorOverride = false;
			this.lblId.TabIndex = 0;
			this.lblId.Text = "Id";
			this.lblId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.lblId.Visible = false;
			//
			// pnlUserTypes
			//
			this.pnlUserTypes.BackColor = System.Drawing.SystemColors.Window;
			this.pnlUserTypes.Controls.Add(this.optIndividual);
			this.pnlUserTypes.Controls.Add(this.optGroup);
			this.pnlUserTypes.Controls.Add(this.chkGroupAggregate);
			this.pnlUserTypes.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pnlUserTypes.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.pnlUserTypes.ForeColor = System.Drawing.SystemColors.ControlText;
			this.pnlUserTypes.Location = new System.Drawing.Point(3, 3);
			this.pnlUserTypes.Name = "pnlUserTypes";
			this.pnlUserTypes.Padding = new System.Windows.Forms.Padding(2);
			this.pnlUserTypes.Size = new System.Drawing.Size(79, 55);
			this.pnlUserTypes.SkipBackColorOverride = false;
			this.pnlUserTypes.SkipForeColorOverride = false;
			this.pnlUserTypes.TabIndex = 13;
			this.pnlUserTypes.Visible = false;
			//
			// optIndividual
			//
			this.optIndividual.BackColor = System.Drawing.SystemColors.Window;
			this.optIndividual.Dock = System.Windows.Forms.DockStyle.Top;
			this.optIndividual.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.optIndividual.ForeColor = System.Drawing.SystemColors.ControlText;
			this.optIndividual.Location = new System.Drawing.Point(2, 34);
			this.optIndividual.Name = "optIndividual";
			this.optIndividual.Size = new System.Drawing.Size(75, 16);
			this.optIndividual.SkipBackColorOverride = false;
			this.optIndividual.SkipFontOverride = false;
			this.optIndividual.SkipForeColorOverride = false;
			this.optIndividual.TabIndex = 0;
			this.optIndividual.TabStop = true;
			this.optIndividual.Text = "Individual";
			this.tlpTip.SetToolTip(this.optIndividual, "Individual");
			this.optIndividual.UseVisualStyleBackColor = false;
			//
			// optGroup
			//
			this.optGroup.BackColor = System.Drawing.SystemColors.Window;
			this.optGroup.Dock = System.Windows.Forms.DockStyle.Top;
			this.optGroup.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.optGroup.ForeColor = System.Drawing.SystemColors.ControlText;
			this.optGroup.Location = new System.Drawing.Point(2, 18);
			this.optGroup.Name = "optGroup";
			this.optGroup.Size = new System.Drawing.Size(75, 16);
			this.optGroup.SkipBackColorOverride = false;
			this.optGroup.SkipFontOverride = false;
			this.optGroup.SkipForeColorOverride = false;
			this.optGroup.TabIndex = 1;
			this.optGroup.TabStop = true;
			this.optGroup.Text = "Branch";
			this.tlpTip.SetToolTip(this.optGroup, "Branch");
			this.optGroup.UseVisualStyleBackColor = false;
			//
			// chkGroupAggregate
			//
			this.chkGroupAggregate.BackColor = System.Drawing.SystemColors.Window;
			this.chkGroupAggregate.Dock = System.Windows.Forms.DockStyle.Top;
			this.chkGroupAggregate.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.chkGroupAggregate.ForeColor = System.Drawing.SystemColors.ControlText;
			this.chkGroupAggregate.Location = new System.Drawing.Point(2, 2);
			this.chkGroupAggregate.Name = "chkGroupAggregate";
			this.chkGroupAggregate.Size = new System.Drawing.Size(75, 16);
			this.chkGroupAggregate.SkipBackColorOverride = false;
			this.chkGroupAggregate.SkipFontOverride = false;
			this.chkGroupAggregate.SkipForeColorOverride = false;
			this.chkGroupAggregate.TabIndex = 2;
			this.chkGroupAggregate.Text = "Aggregate";
			this.tlpTip.SetToolTip(this.chkGroupAggregate, "Aggregate");
			this.chkGroupAggregate.UseVisualStyleBackColor = false;
			//
			// pnlBuySellIntraDay
			//
			this.pnlBuySellIntraDay.BackColor = System.Drawing.SystemColors.Window;
			this.pnlBuySellIntraDay.Controls.Add(this.TableLayoutPanel3);
			this.pnlBuySellIntraDay.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlBuySellIntraDay.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.pnlBuySellIntraDay.ForeColor = System.Drawing.SystemColors.ControlText;
			this.pnlBuySellIntraDay.Location = new System.Drawing.Point(0, 255);
			this.pnlBuySellIntraDay.Margin = new System.Windows.Forms.Padding(0);
			this.pnlBuySellIntraDay.Name = "pnlBuySellIntraDay";
			this.pnlBuySellIntraDay.Size = new System.Drawing.Size(237, 50);
			this.pnlBuySellIntraDay.SkipBackColorOverride = false;
			this.pnlBuySellIntraDay.SkipForeColorOverride = false;
			this.pnlBuySellIntraDay.TabIndex = 9;
			//
			// TableLayoutPanel3
			//
			this.TableLayoutPanel3.ColumnCount = 1;
			this.TableLayoutPanel3.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.TableLayoutPanel3.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.TableLayoutPanel3.Controls.Add(this.pnlBuySell, 0, 0);
			this.TableLayoutPanel3.Controls.Add(this.pnlIntraDay, 0, 1);
			this.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill;
			this.TableLayoutPanel3.Location = new System.Drawing.Point(0, 0);
			this.TableLayoutPanel3.Margin = new System.Windows.Forms.Padding(0);
			this.TableLayoutPanel3.Name = "TableLayoutPanel3";
			this.TableLayoutPanel3.RowCount = 2;
			this.TableLayoutPanel3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.TableLayoutPanel3.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.TableLayoutPanel3.Size = new System.Drawing.Size(237, 50);
			this.TableLayoutPanel3.TabIndex = 0;
			//
			// pnlBuySell
			//
			this.pnlBuySell.BackColor = System.Drawing.SystemColors.Window;
			this.pnlBuySell.Controls.Add(this.TableLayoutPanel4);
			this.pnlBuySell.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pnlBuySell.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.pnlBuySell.ForeColor = System.Drawing.SystemColors.ControlText;
			this.pnlBuySell.Location = new System.Drawing.Point(0, 0);
			this.pnlBuySell.Margin = new System.Windows.Forms.Padding(0);
			this.pnlBuySell.Name = "pnlBuySell";
			this.pnlBuySell.Size = new System.Drawing.Size(237, 25);
			this.pnlBuySell.SkipBackColorOverride = false;
			this.pnlBuySell.SkipForeColorOverride = false;
			this.pnlBuySell.TabIndex = 10;
			//
			// TableLayoutPanel4
			//
			this.TableLayoutPanel4.ColumnCount = 2;
			this.TableLayoutPanel4.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30F));
			this.TableLayoutPanel4.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70F));
			this.TableLayoutPanel4.Controls.Add(this.lblBuySell, 0, 0);
			this.TableLayoutPanel4.Controls.Add(this.cmbBuySell, 1, 0);
			this.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill;
			this.TableLayoutPanel4.Location = new System.Drawing.Point(0, 0);
			this.TableLayoutPanel4.Margin = new System.Windows.Forms.Padding(0);
			this.TableLayoutPanel4.Name = "TableLayoutPanel4";
			this.TableLayoutPanel4.RowCount = 1;
			this.TableLayoutPanel4.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.TableLayoutPanel4.Size = new System.Drawing.Size(237, 25);
			this.TableLayoutPanel4.TabIndex = 0;
			//
			// lblBuySell
			//
			this.lblBuySell.AutoSize = true;
			this.lblBuySell.BackColor = System.Drawing.SystemColors.Window;
			this.lblBuySell.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblBuySell.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblBuySell.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.lblBuySell.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblBuySell.Location = new System.Drawing.Point(3, 0);
			this.lblBuySell.Name = "lblBuySell";
			this.lblBuySell.Size = new System.Drawing.Size(65, 25);
			this.lblBuySell.SkipBackColorOverride = false;
			this.lblBuySell.SkipFontOverride = false;
			this.lblBuySell.SkipForeColorOverride = false;
			this.lblBuySell.TabIndex = 1;
			this.lblBuySell.Text = "Buy/Sell";
			this.lblBuySell.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			// cmbBuySell
			//
			this.cmbBuySell.BackColor = System.Drawing.Color.White;
			this.cmbBuySell.Dock = System.Windows.Forms.DockStyle.Fill;
			this.cmbBuySell.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbBuySell.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.cmbBuySell.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.cmbBuySell.ForeColor = System.Drawing.SystemColors.ControlText;
			this.cmbBuySell.Location = new System.Drawing.Point(74, 3);
			this.cmbBuySell.Name = "cmbBuySell";
			this.cmbBuySell.Size = new System.Drawing.Size(160, 21);
			this.cmbBuySell.TabIndex = 0;
			//
			// pnlIntraDay
			//
			this.pnlIntraDay.BackColor = System.Drawing.SystemColors.Window;
			this.pnlIntraDay.Controls.Add(this.TableLayoutPanel5);
			this.pnlIntraDay.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pnlIntraDay.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.pnlIntraDay.ForeColor = System.Drawing.SystemColors.ControlText;
			this.pnlIntraDay.Location = new System.Drawing.Point(0, 25);
			this.pnlIntraDay.Margin = new System.Windows.Forms.Padding(0);
			this.pnlIntraDay.Name = "pnlIntraDay";
			this.pnlIntraDay.Size = new System.Drawing.Size(237, 25);
			this.pnlIntraDay.SkipBackColorOverride = false;
			this.pnlIntraDay.SkipForeColorOverride = false;
			this.pnlIntraDay.TabIndex = 11;
			//
			// TableLayoutPanel5
			//
			this.TableLayoutPanel5.ColumnCount = 2;
			this.TableLayoutPanel5.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30F));
			this.TableLayoutPanel5.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70F));
			this.TableLayoutPanel5.Controls.Add(this.cmbIntraday, 1, 0);
			this.TableLayoutPanel5.Controls.Add(this.lblIntraday, 0, 0);
			this.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill;
			this.TableLayoutPanel5.Location = new System.Drawing.Point(0, 0);
			this.TableLayoutPanel5.Name = "TableLayoutPanel5";
			this.TableLayoutPanel5.RowCount = 1;
			this.TableLayoutPanel5.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.TableLayoutPanel5.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.TableLayoutPanel5.Size = new System.Drawing.Size(237, 25);
			this.TableLayoutPanel5.TabIndex = 15;
			//
			// cmbIntraday
			//
			this.cmbIntraday.BackColor = System.Drawing.Color.White;
			this.cmbIntraday.Dock = System.Windows.Forms.DockStyle.Fill;
			this.cmbIntraday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbIntraday.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.cmbIntraday.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.cmbIntraday.ForeColor = System.Drawing.SystemColors.ControlText;
			this.cmbIntraday.Location = new System.Drawing.Point(74, 3);
			this.cmbIntraday.Name = "cmbIntraday";
			this.cmbIntraday.Size = new System.Drawing.Size(160, 21);
			this.cmbIntraday.TabIndex = 0;
			//
			// lblIntraday
			//
			this.lblIntraday.AutoSize = true;
			this.lblIntraday.BackColor = System.Drawing.SystemColors.Window;
			this.lblIntraday.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblIntraday.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblIntraday.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.lblIntraday.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblIntraday.Location = new System.Drawing.Point(3, 0);
			this.lblIntraday.Name = "lblIntraday";
			this.lblIntraday.Size = new System.Drawing.Size(65, 25);
			this.lblIntraday.SkipBackColorOverride = false;
			this.lblIntraday.SkipFontOverride = false;
			this.lblIntraday.SkipForeColorOverride = false;
			this.lblIntraday.TabIndex = 1;
			this.lblIntraday.Text = "Intr./Deliv.";
			this.lblIntraday.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			// pnlSecurityContract
			//
			this.pnlSecurityContract.AutoSize = true;
			this.pnlSecurityContract.BackColor = System.Drawing.SystemColors.Window;
			this.pnlSecurityContract.Controls.Add(this.pnlStrikePrice);
			this.pnlSecurityContract.Controls.Add(this.pnlOptionType);
			this.pnlSecurityContract.Controls.Add(this.pnlExpiryDate);
			this.pnlSecurityContract.Controls.Add(this.pnlContract);
			this.pnlSecurityContract.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlSecurityContract.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.pnlSecurityContract.ForeColor = System.Drawing.SystemColors.ControlText;
			this.pnlSecurityContract.Location = new System.Drawing.Point(0, 110);
			this.pnlSecurityContract.Margin = new System.Windows.Forms.Padding(0);
			this.pnlSecurityContract.Name = "pnlSecurityContract";
			this.pnlSecurityContract.Size = new System.Drawing.Size(237, 145);
			this.pnlSecurityContract.SkipBackColorOverride = false;
			this.pnlSecurityContract.SkipForeColorOverride = false;
			this.pnlSecurityContract.TabIndex = 6;
			//
			// pnlStrikePrice
			//
			this.pnlStrikePrice.BackColor = System.Drawing.Color.Transparent;
			this.pnlStrikePrice.Controls.Add(this.TableLayoutPanel12);
			this.pnlStrikePrice.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlStrikePrice.Location = new System.Drawing.Point(0, 120);
			this.pnlStrikePrice.Name = "pnlStrikePrice";
			this.pnlStrikePrice.Size = new System.Drawing.Size(237, 25);
			this.pnlStrikePrice.TabIndex = 3;
			this.pnlStrikePrice.Visible = false;
			//
			// TableLayoutPanel12
			//
			this.TableLayoutPanel12.ColumnCount = 2;
			this.TableLayoutPanel12.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30F));
			this.TableLayoutPanel12.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70F));
			this.TableLayoutPanel12.Controls.Add(this.lblStrikePrice, 0, 0);
			this.TableLayoutPanel12.Controls.Add(this.cboStrikePrice, 1, 0);
			this.TableLayoutPanel12.Dock = System.Windows.Forms.DockStyle.Fill;
			this.TableLayoutPanel12.Location = new System.Drawing.Point(0, 0);
			this.TableLayoutPanel12.Name = "TableLayoutPanel12";
			this.TableLayoutPanel12.RowCount = 1;
			this.TableLayoutPanel12.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.TableLayoutPanel12.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.TableLayoutPanel12.Size = new System.Drawing.Size(237, 25);
			this.TableLayoutPanel12.TabIndex = 7;
			//
			// lblStrikePrice
			//
			this.lblStrikePrice.AutoSize = true;
			this.lblStrikePrice.BackColor = System.Drawing.Color.Transparent;
			this.lblStrikePrice.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblStrikePrice.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblStrikePrice.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.lblStrikePrice.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblStrikePrice.Location = new System.Drawing.Point(3, 0);
			this.lblStrikePrice.Name = "lblStrikePrice";
			this.lblStrikePrice.Size = new System.Drawing.Size(65, 25);
			this.lblStrikePrice.SkipBackColorOverride = false;
			this.lblStrikePrice.SkipFontOverride = false;
			this.lblStrikePrice.SkipForeColorOverride = false;
			this.lblStrikePrice.TabIndex = 3;
			this.lblStrikePrice.Text = "StrikePrice";
			this.lblStrikePrice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			// cboStrikePrice
			//
			this.cboStrikePrice.BackColor = System.Drawing.Color.White;
			this.cboStrikePrice.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.cboStrikePrice.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.cboStrikePrice.ForeColor = System.Drawing.SystemColors.ControlText;
			this.cboStrikePrice.Location = new System.Drawing.Point(74, 3);
			this.cboStrikePrice.Name = "cboStrikePrice";
			this.cboStrikePrice.Size = new System.Drawing.Size(160, 21);
			this.cboStrikePrice.TabIndex = 0;
			//
			// pnlExpiryDate
			//
			this.pnlExpiryDate.BackColor = System.Drawing.Color.Transparent;
			this.pnlExpiryDate.Controls.Add(this.TableLayoutPanel8);
			this.pnlExpiryDate.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlExpiryDate.Location = new System.Drawing.Point(0, 70);
			this.pnlExpiryDate.Name = "pnlExpiryDate";
			this.pnlExpiryDate.Size = new System.Drawing.Size(237, 25);
			this.pnlExpiryDate.TabIndex = 1;
			this.pnlExpiryDate.Visible = false;
			//
			// TableLayoutPanel8
			//
			this.TableLayoutPanel8.ColumnCount = 2;
			this.TableLayoutPanel8.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30F));
			this.TableLayoutPanel8.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70F));
			this.TableLayoutPanel8.Controls.Add(this.lblExpiryDate, 0, 0);
			this.TableLayoutPanel8.Controls.Add(this.ctlExpiryDateControl, 1, 0);
			this.TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill;
			this.TableLayoutPanel8.Location = new System.Drawing.Point(0, 0);
			this.TableLayoutPanel8.Name = "TableLayoutPanel8";
			this.TableLayoutPanel8.RowCount = 1;
			this.TableLayoutPanel8.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.TableLayoutPanel8.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.TableLayoutPanel8.Size = new System.Drawing.Size(237, 25);
			this.TableLayoutPanel8.TabIndex = 7;
			//
			// lblExpiryDate
			//
			this.lblExpiryDate.AutoSize = true;
			this.lblExpiryDate.BackColor = System.Drawing.Color.Transparent;
			this.lblExpiryDate.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblExpiryDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblExpiryDate.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.lblExpiryDate.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblExpiryDate.Location = new System.Drawing.Point(3, 0);
			this.lblExpiryDate.Name = "lblExpiryDate";
			this.lblExpiryDate.Size = new System.Drawing.Size(65, 25);
			this.lblExpiryDate.SkipBackColorOverride = false;
			this.lblExpiryDate.SkipFontOverride = false;
			this.lblExpiryDate.SkipForeColorOverride = false;
			this.lblExpiryDate.TabIndex = 3;
			this.lblExpiryDate.Text = "Expiry";
			this.lblExpiryDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			// ctlExpiryDateControl
			//
			this.ctlExpiryDateControl.BackColor = System.Drawing.SystemColors.Window;
			this.ctlExpiryDateControl.Controls.Add(this.cmbExpiryDate);
			this.ctlExpiryDateControl.Controls.Add(this.CmpCombobox1);
			this.ctlExpiryDateControl.CurrentDate = new System.DateTime(0L);
			this.ctlExpiryDateControl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ctlExpiryDateControl.ExpiryDate = "";
			this.ctlExpiryDateControl.ExpiryDates = null;
			this.ctlExpiryDateControl.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.ctlExpiryDateControl.ForeColor = System.Drawing.SystemColors.ControlText;
			this.ctlExpiryDateControl.Format = null;
			this.ctlExpiryDateControl.Location = new System.Drawing.Point(74, 3);
			this.ctlExpiryDateControl.Name = "ctlExpiryDateControl";
			this.ctlExpiryDateControl.SelectFirstExpiryDate = false;
			this.ctlExpiryDateControl.Size = new System.Drawing.Size(160, 19);
			this.ctlExpiryDateControl.TabIndex = 0;
			//
			// cmbExpiryDate
			//
			this.cmbExpiryDate.BackColor = System.Drawing.Color.White;
			this.cmbExpiryDate.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.cmbExpiryDate.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.cmbExpiryDate.ForeColor = System.Drawing.SystemColors.ControlText;
			this.cmbExpiryDate.Location = new System.Drawing.Point(0, 0);
			this.cmbExpiryDate.Name = "cmbExpiryDate";
			this.cmbExpiryDate.Size = new System.Drawing.Size(133, 21);
			this.cmbExpiryDate.TabIndex = 0;
			//
			// CmpCombobox1
			//
			this.CmpCombobox1.BackColor = System.Drawing.Color.White;
			this.CmpCombobox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.CmpCombobox1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.CmpCombobox1.ForeColor = System.Drawing.SystemColors.ControlText;
			this.CmpCombobox1.Location = new System.Drawing.Point(0, 0);
			this.CmpCombobox1.Name = "CmpCombobox1";
			this.CmpCombobox1.Size = new System.Drawing.Size(133, 21);
			this.CmpCombobox1.TabIndex = 0;
			//
			// pnlContract
			//
			this.pnlContract.AutoSize = true;
			this.pnlContract.BackColor = System.Drawing.SystemColors.Window;
			this.pnlContract.Controls.Add(this.pnlInstrumentName);
			this.pnlContract.Controls.Add(this.pnlSecurity);
			this.pnlContract.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlContract.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.pnlContract.ForeColor = System.Drawing.SystemColors.ControlText;
			this.pnlContract.Location = new System.Drawing.Point(0, 0);
			this.pnlContract.Margin = new System.Windows.Forms.Padding(0);
			this.pnlContract.Name = "pnlContract";
			this.pnlContract.Size = new System.Drawing.Size(237, 70);
			this.pnlContract.SkipBackColorOverride = false;
			this.pnlContract.SkipForeColorOverride = false;
			this.pnlContract.TabIndex = 1;
			//
			// pnlInstrumentName
			//
			this.pnlInstrumentName.BackColor = System.Drawing.Color.Transparent;
			this.pnlInstrumentName.Controls.Add(this.TableLayoutPanel9);
			this.pnlInstrumentName.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlInstrumentName.Location = new System.Drawing.Point(0, 45);
			this.pnlInstrumentName.Name = "pnlInstrumentName";
			this.pnlInstrumentName.Size = new System.Drawing.Size(237, 25);
			this.pnlInstrumentName.TabIndex = 0;
			//
			// TableLayoutPanel9
			//
			this.TableLayoutPanel9.AutoSize = true;
			this.TableLayoutPanel9.ColumnCount = 2;
			this.TableLayoutPanel9.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30F));
			this.TableLayoutPanel9.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70F));
			this.TableLayoutPanel9.Controls.Add(this.txtInstrumentName, 1, 0);
			this.TableLayoutPanel9.Controls.Add(this.lblInstrumentName, 0, 0);
			this.TableLayoutPanel9.Dock = System.Windows.Forms.DockStyle.Fill;
			this.TableLayoutPanel9.Location = new System.Drawing.Point(0, 0);
			this.TableLayoutPanel9.Margin = new System.Windows.Forms.Padding(0);
			this.TableLayoutPanel9.Name = "TableLayoutPanel9";
			this.TableLayoutPanel9.RowCount = 1;
			this.TableLayoutPanel9.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.TableLayoutPanel9.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.TableLayoutPanel9.Size = new System.Drawing.Size(237, 25);
			this.TableLayoutPanel9.TabIndex = 7;
			//
			// txtInstrumentName
			//
			this.txtInstrumentName.BackColor = System.Drawing.Color.White;
			this.txtInstrumentName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.txtInstrumentName.Dock = System.Windows.Forms.DockStyle.Fill;
			this.txtInstrumentName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.txtInstrumentName.ForeColor = System.Drawing.SystemColors.ControlText;
			this.txtInstrumentName.Location = new System.Drawing.Point(74, 3);
			this.txtInstrumentName.MaxLength = 6;
			this.txtInstrumentName.Name = "txtInstrumentName";
			this.txtInstrumentName.Size = new System.Drawing.Size(160, 20);
			this.txtInstrumentName.TabIndex = 0;
			//
			// lblInstrumentName
			//
			this.lblInstrumentName.AutoSize = true;
			this.lblInstrumentName.BackColor = System.Drawing.Color.Transparent;
			this.lblInstrumentName.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblInstrumentName.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblInstrumentName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.lblInstrumentName.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblInstrumentName.Location = new System.Drawing.Point(3, 0);
			this.lblInstrumentName.Name = "lblInstrumentName";
			this.lblInstrumentName.Size = new System.Drawing.Size(65, 25);
			this.lblInstrumentName.SkipBackColorOverride = false;
			this.lblInstrumentName.SkipFontOverride = false;
			this.lblInstrumentName.SkipForeColorOverride = false;
			this.lblInstrumentName.TabIndex = 1;
			this.lblInstrumentName.Text = "Inst.Name";
			this.lblInstrumentName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			// pnlSecurity
			//
			this.pnlSecurity.BackColor = System.Drawing.SystemColors.Window;
			this.pnlSecurity.Controls.Add(this.TableLayoutPanel10);
			this.pnlSecurity.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlSecurity.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.pnlSecurity.ForeColor = System.Drawing.SystemColors.ControlText;
			this.pnlSecurity.Location = new System.Drawing.Point(0, 0);
			this.pnlSecurity.Name = "pnlSecurity";
			this.pnlSecurity.Size = new System.Drawing.Size(237, 45);
			this.pnlSecurity.SkipBackColorOverride = false;
			this.pnlSecurity.SkipForeColorOverride = false;
			this.pnlSecurity.TabIndex = 0;
			//
			// TableLayoutPanel10
			//
			this.TableLayoutPanel10.AutoSize = true;
			this.TableLayoutPanel10.ColumnCount = 2;
			this.TableLayoutPanel10.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30F));
			this.TableLayoutPanel10.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70F));
			this.TableLayoutPanel10.Controls.Add(this.txtSeries, 1, 1);
			this.TableLayoutPanel10.Controls.Add(this.txtSymbol, 1, 0);
			this.TableLayoutPanel10.Controls.Add(this.lblSeries, 0, 1);
			this.TableLayoutPanel10.Controls.Add(this.lblSymbol, 0, 0);
			this.TableLayoutPanel10.Dock = System.Windows.Forms.DockStyle.Fill;
			this.TableLayoutPanel10.Location = new System.Drawing.Point(0, 0);
			this.TableLayoutPanel10.Margin = new System.Windows.Forms.Padding(0);
			this.TableLayoutPanel10.Name = "TableLayoutPanel10";
			this.TableLayoutPanel10.RowCount = 2;
			this.TableLayoutPanel10.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.TableLayoutPanel10.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.TableLayoutPanel10.Size = new System.Drawing.Size(237, 45);
			this.TableLayoutPanel10.TabIndex = 15;
			//
			// txtSeries
			//
			this.txtSeries.BackColor = System.Drawing.Color.White;
			this.txtSeries.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.txtSeries.Dock = System.Windows.Forms.DockStyle.Fill;
			this.txtSeries.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.txtSeries.ForeColor = System.Drawing.SystemColors.ControlText;
			this.txtSeries.Location = new System.Drawing.Point(74, 28);
			this.txtSeries.MaxLength = 2;
			this.txtSeries.Name = "txtSeries";
			this.txtSeries.Size = new System.Drawing.Size(160, 20);
			this.txtSeries.TabIndex = 2;
			this.txtSeries.LostFocus += new EventHandler(this.txtSeries_LostFocus);
			//
			// txtSymbol
			//
			this.txtSymbol.BackColor = System.Drawing.Color.White;
			this.txtSymbol.Choices = new string[0];
			this.txtSymbol.ChoiceswithBlank = new string[0];
			this.txtSymbol.Dock = System.Windows.Forms.DockStyle.Fill;
			this.txtSymbol.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.txtSymbol.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.txtSymbol.ForeColor = System.Drawing.SystemColors.ControlText;
			this.txtSymbol.Items.AddRange(new object[] {
				"",
				"",
				"",
				"",
				""
			});
			this.txtSymbol.Location = new System.Drawing.Point(74, 3);
			this.txtSymbol.Name = "txtSymbol";
			this.txtSymbol.Size = new System.Drawing.Size(160, 21);
			this.txtSymbol.TabIndex = 1;
			//
			// lblSeries
			//
			this.lblSeries.AutoSize = true;
			this.lblSeries.BackColor = System.Drawing.SystemColors.Window;
			this.lblSeries.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblSeries.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblSeries.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.lblSeries.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblSeries.Location = new System.Drawing.Point(3, 25);
			this.lblSeries.Name = "lblSeries";
			this.lblSeries.Size = new System.Drawing.Size(65, 20);
			this.lblSeries.SkipBackColorOverride = false;
			this.lblSeries.SkipFontOverride = false;
			this.lblSeries.SkipForeColorOverride = false;
			this.lblSeries.TabIndex = 3;
			this.lblSeries.Text = "Series";
			this.lblSeries.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			// lblSymbol
			//
			this.lblSymbol.AutoSize = true;
			this.lblSymbol.BackColor = System.Drawing.SystemColors.Window;
			this.lblSymbol.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblSymbol.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblSymbol.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.lblSymbol.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblSymbol.Location = new System.Drawing.Point(3, 0);
			this.lblSymbol.Name = "lblSymbol";
			this.lblSymbol.Size = new System.Drawing.Size(65, 25);
			this.lblSymbol.SkipBackColorOverride = false;
			this.lblSymbol.SkipFontOverride = false;
			this.lblSymbol.SkipForeColorOverride = false;
			this.lblSymbol.TabIndex = 0;
			this.lblSymbol.Text = "Symbol";
			this.lblSymbol.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			// pnlBackOfficeId
			//
			this.pnlBackOfficeId.AutoSize = true;
			this.pnlBackOfficeId.BackColor = System.Drawing.SystemColors.Window;
			this.pnlBackOfficeId.Controls.Add(this.TableLayoutPanel11);
			this.pnlBackOfficeId.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlBackOfficeId.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.pnlBackOfficeId.ForeColor = System.Drawing.SystemColors.ControlText;
			this.pnlBackOfficeId.Location = new System.Drawing.Point(0, 81);
			this.pnlBackOfficeId.Margin = new System.Windows.Forms.Padding(0);
			this.pnlBackOfficeId.Name = "pnlBackOfficeId";
			this.pnlBackOfficeId.Size = new System.Drawing.Size(237, 29);
			this.pnlBackOfficeId.SkipBackColorOverride = false;
			this.pnlBackOfficeId.SkipForeColorOverride = false;
			this.pnlBackOfficeId.TabIndex = 5;
			//
			// TableLayoutPanel11
			//
			this.TableLayoutPanel11.AutoSize = true;
			this.TableLayoutPanel11.ColumnCount = 2;
			this.TableLayoutPanel11.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30F));
			this.TableLayoutPanel11.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70F));
			this.TableLayoutPanel11.Controls.Add(this.ctlBackOffice, 1, 0);
			this.TableLayoutPanel11.Controls.Add(this.lblLoginId, 0, 0);
			this.TableLayoutPanel11.Dock = System.Windows.Forms.DockStyle.Fill;
			this.TableLayoutPanel11.Location = new System.Drawing.Point(0, 0);
			this.TableLayoutPanel11.Margin = new System.Windows.Forms.Padding(0);
			this.TableLayoutPanel11.Name = "TableLayoutPanel11";
			this.TableLayoutPanel11.RowCount = 1;
			this.TableLayoutPanel11.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.TableLayoutPanel11.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.TableLayoutPanel11.Size = new System.Drawing.Size(237, 29);
			this.TableLayoutPanel11.TabIndex = 7;
			//
			// ctlBackOffice
			//
			this.ctlBackOffice.BackColor = System.Drawing.SystemColors.Window;
			this.ctlBackOffice.CheckInstrumentFlag = false;
			this.ctlBackOffice.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ctlBackOffice.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.ctlBackOffice.ForeColor = System.Drawing.SystemColors.ControlText;
			this.ctlBackOffice.Location = new System.Drawing.Point(74, 3);
			this.ctlBackOffice.LoginDetails = null;
			this.ctlBackOffice.Name = "ctlBackOffice";
			this.ctlBackOffice.SearchInstitutionalClientsOnly = false;
			this.ctlBackOffice.ShowAccountPrefix = false;
			this.ctlBackOffice.Size = new System.Drawing.Size(160, 23);
			this.ctlBackOffice.SkipOverride = false;
			this.ctlBackOffice.TabIndex = 0;
			this.ctlBackOffice.UserId = 0;
			//
			// lblLoginId
			//
			this.lblLoginId.AutoSize = true;
			this.lblLoginId.BackColor = System.Drawing.SystemColors.Window;
			this.lblLoginId.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblLoginId.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblLoginId.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.lblLoginId.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblLoginId.Location = new System.Drawing.Point(3, 0);
			this.lblLoginId.Name = "lblLoginId";
			this.lblLoginId.Size = new System.Drawing.Size(65, 29);
			this.lblLoginId.SkipBackColorOverride = false;
			this.lblLoginId.SkipFontOverride = false;
			this.lblLoginId.SkipForeColorOverride = false;
			this.lblLoginId.TabIndex = 1;
			this.lblLoginId.Text = "Login / ID";
			this.lblLoginId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			// pnlUserExchange
			//
			this.pnlUserExchange.AutoSize = true;
			this.pnlUserExchange.BackColor = System.Drawing.SystemColors.Window;
			this.pnlUserExchange.Controls.Add(this.pnlExchangeMktSegment);
			this.pnlUserExchange.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlUserExchange.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.pnlUserExchange.ForeColor = System.Drawing.SystemColors.ControlText;
			this.pnlUserExchange.Location = new System.Drawing.Point(0, 0);
			this.pnlUserExchange.Margin = new System.Windows.Forms.Padding(0);
			this.pnlUserExchange.Name = "pnlUserExchange";
			this.pnlUserExchange.Size = new System.Drawing.Size(237, 81);
			this.pnlUserExchange.SkipBackColorOverride = false;
			this.pnlUserExchange.SkipForeColorOverride = false;
			this.pnlUserExchange.TabIndex = 1;
			//
			// pnlExchangeMktSegment
			//
			this.pnlExchangeMktSegment.AutoSize = true;
			this.pnlExchangeMktSegment.BackColor = System.Drawing.SystemColors.Window;
			this.pnlExchangeMktSegment.Controls.Add(this.TableLayoutPanel7);
			this.pnlExchangeMktSegment.Dock = System.Windows.Forms.DockStyle.Top;
			this.pnlExchangeMktSegment.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
			this.pnlExchangeMktSegment.ForeColor = System.Drawing.SystemColors.ControlText;
			this.pnlExchangeMktSegment.Location = new System.Drawing.Point(0, 0);
			this.pnlExchangeMktSegment.Margin = new System.Windows.Forms.Padding(0);
			this.pnlExchangeMktSegment.Name = "pnlExchangeMktSegment";
			this.pnlExchangeMktSegment.Size = new System.Drawing.Size(237, 81);
			this.pnlExchangeMktSegment.SkipBackColorOverride = false;
			this.pnlExchangeMktSegment.SkipForeColorOverride = false;
			this.pnlExchangeMktSegment.TabIndex = 2;
			//
			// TableLayoutPanel7
			//
			this.TableLayoutPanel7.AutoSize = true;
			this.TableLayoutPanel7.ColumnCount = 2;
			this.TableLayoutPanel7.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30F));
			this.TableLayoutPanel7.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70F));
			this.TableLayoutPanel7.Controls.Add(this.cmbSegments, 1, 2);
			this.TableLayoutPanel7.Controls.Add(this.lblSegment, 0, 2);
			this.TableLayoutPanel7.Controls.Add(this.cmbExchanges, 1, 0);
			this.TableLayoutPanel7.Controls.Add(this.cmbMarket, 1, 1);
			this.TableLayoutPanel7.Controls.Add(this.lblMarket, 0, 1);
			this.TableLayoutPanel7.Controls.Add(this.lblExchange, 0, 0);
			this.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill;
			this.TableLayoutPanel7.Location = new System.Drawing.Point(0, 0);
			this.TableLayoutPanel7.Margin = new System.Windows.Forms.Padding(0);
			this.TableLayoutPanel7.Name = "TableLayoutPanel7";
			this.TableLayoutPanel7.RowCount = 3;
			this.TableLayoutPanel7.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333F));
			this.TableLayoutPanel7.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333F));
			this.TableLayoutPanel7.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333F));
			this.TableLayoutPanel7.Size = new System.Drawing.Size(237, 81);
			this.TableLayoutPanel7.TabIndex = 6;
			//
			// cmbSegments
			//
			this.cmbSegments.BackColor = System.Drawing.Color.White;
			this.cmbSegments.Dock = System.Windows.Forms.DockStyle.Fill;
			this.cmbSegments.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbSegments.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.cmbSegments.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.cmbSegments.ForeColor = System.Drawing.SystemColors.ControlText;
			this.cmbSegments.Location = new System.Drawing.Point(74, 57);
			this.cmbSegments.Name = "cmbSegments";
			this.cmbSegments.Size = new System.Drawing.Size(160, 21);
			this.cmbSegments.TabIndex = 2;
			this.cmbSegments.SelectedIndexChanged += new EventHandler(this.cmbSegments_SelectedIndexChanged);
			this.cmbSegments.LostFocus += new EventHandler(this.cmbSegments_LostFocus);
			//
			// lblSegment
			//
			this.lblSegment.AutoSize = true;
			this.lblSegment.BackColor = System.Drawing.SystemColors.Window;
			this.lblSegment.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblSegment.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblSegment.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.lblSegment.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblSegment.Location = new System.Drawing.Point(3, 54);
			this.lblSegment.Name = "lblSegment";
			this.lblSegment.Size = new System.Drawing.Size(65, 27);
			this.lblSegment.SkipBackColorOverride = false;
			this.lblSegment.SkipFontOverride = false;
			this.lblSegment.SkipForeColorOverride = false;
			this.lblSegment.TabIndex = 5;
			this.lblSegment.Text = "Segment";
			this.lblSegment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			// cmbExchanges
			//
			this.cmbExchanges.BackColor = System.Drawing.Color.White;
			this.cmbExchanges.Dock = System.Windows.Forms.DockStyle.Fill;
			this.cmbExchanges.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbExchanges.DropDownWidth = 133;
			this.cmbExchanges.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.cmbExchanges.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.cmbExchanges.ForeColor = System.Drawing.SystemColors.ControlText;
			this.cmbExchanges.Location = new System.Drawing.Point(74, 3);
			this.cmbExchanges.Name = "cmbExchanges";
			this.cmbExchanges.Size = new System.Drawing.Size(160, 21);
			this.cmbExchanges.TabIndex = 0;
			this.cmbExchanges.SelectedIndexChanged += new EventHandler(this.cmbExchanges_SelectedIndexChanged);
			//
			// cmbMarket
			//
			this.cmbMarket.BackColor = System.Drawing.Color.White;
			this.cmbMarket.Dock = System.Windows.Forms.DockStyle.Fill;
			this.cmbMarket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbMarket.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.cmbMarket.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.cmbMarket.ForeColor = System.Drawing.SystemColors.ControlText;
			this.cmbMarket.Location = new System.Drawing.Point(74, 30);
			this.cmbMarket.Name = "cmbMarket";
			this.cmbMarket.Size = new System.Drawing.Size(160, 21);
			this.cmbMarket.TabIndex = 1;
			this.cmbMarket.SelectedIndexChanged += new EventHandler(this.cmbMarket_SelectedIndexChanged);
			//
			// lblMarket
			//
			this.lblMarket.AutoSize = true;
			this.lblMarket.BackColor = System.Drawing.SystemColors.Window;
			this.lblMarket.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblMarket.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblMarket.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.lblMarket.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblMarket.Location = new System.Drawing.Point(3, 27);
			this.lblMarket.Name = "lblMarket";
			this.lblMarket.Size = new System.Drawing.Size(65, 27);
			this.lblMarket.SkipBackColorOverride = false;
			this.lblMarket.SkipFontOverride = false;
			this.lblMarket.SkipForeColorOverride = false;
			this.lblMarket.TabIndex = 4;
			this.lblMarket.Text = "Market";
			this.lblMarket.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			// lblExchange
			//
			this.lblExchange.AutoSize = true;
			this.lblExchange.BackColor = System.Drawing.SystemColors.Window;
			this.lblExchange.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblExchange.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.lblExchange.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.lblExchange.ForeColor = System.Drawing.SystemColors.ControlText;
			this.lblExchange.Location = new System.Drawing.Point(3, 0);
			this.lblExchange.Name = "lblExchange";
			this.lblExchange.Size = new System.Drawing.Size(65, 27);
			this.lblExchange.SkipBackColorOverride = false;
			this.lblExchange.SkipFontOverride = false;
			this.lblExchange.SkipForeColorOverride = false;
			this.lblExchange.TabIndex = 3;
			this.lblExchange.Text = "Exchange";
			this.lblExchange.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			//
			// SearchControl
			//
			this.BackColor = System.Drawing.SystemColors.Window;
			this.Controls.Add(this.pnlSeach);
			this.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			this.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Name = "SearchControl";
			this.Size = new System.Drawing.Size(248, 400);
			this.pnlOptionType.ResumeLayout(false);
			this.TableLayoutPanel6.ResumeLayout(false);
			this.TableLayoutPanel6.PerformLayout();
			this.pnlSeach.ResumeLayout(false);
			this.pnlSeach.PerformLayout();
			this.pnlIdGroup.ResumeLayout(false);
			this.TableLayoutPanel1.ResumeLayout(false);
			this.pnlId.ResumeLayout(false);
			this.TableLayoutPanel2.ResumeLayout(false);
			this.TableLayoutPanel2.PerformLayout();
			this.pnlUserTypes.ResumeLayout(false);
			this.pnlBuySellIntraDay.ResumeLayout(false);
			this.TableLayoutPanel3.ResumeLayout(false);
			this.pnlBuySell.ResumeLayout(false);
			this.TableLayoutPanel4.ResumeLayout(false);
			this.TableLayoutPanel4.PerformLayout();
			this.pnlIntraDay.ResumeLayout(false);
			this.TableLayoutPanel5.ResumeLayout(false);
			this.TableLayoutPanel5.PerformLayout();
			this.pnlSecurityContract.ResumeLayout(false);
			this.pnlSecurityContract.PerformLayout();
			this.pnlStrikePrice.ResumeLayout(false);
			this.TableLayoutPanel12.ResumeLayout(false);
			this.TableLayoutPanel12.PerformLayout();
			this.pnlExpiryDate.ResumeLayout(false);
			this.TableLayoutPanel8.ResumeLayout(false);
			this.TableLayoutPanel8.PerformLayout();
			this.ctlExpiryDateControl.ResumeLayout(false);
			this.pnlContract.ResumeLayout(false);
			this.pnlInstrumentName.ResumeLayout(false);
			this.pnlInstrumentName.PerformLayout();
			this.TableLayoutPanel9.ResumeLayout(false);
			this.TableLayoutPanel9.PerformLayout();
			this.pnlSecurity.ResumeLayout(false);
			this.pnlSecurity.PerformLayout();
			this.TableLayoutPanel10.ResumeLayout(false);
			this.TableLayoutPanel10.PerformLayout();
			this.pnlBackOfficeId.ResumeLayout(false);
			this.pnlBackOfficeId.PerformLayout();
			this.TableLayoutPanel11.ResumeLayout(false);
			this.TableLayoutPanel11.PerformLayout();
			this.pnlUserExchange.ResumeLayout(false);
			this.pnlUserExchange.PerformLayout();
			this.pnlExchangeMktSegment.ResumeLayout(false);
			this.pnlExchangeMktSegment.PerformLayout();
			this.TableLayoutPanel7.ResumeLayout(false);
			this.TableLayoutPanel7.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

        /// <summary>
        /// Each Show* setter of this kind stores the flag and enables or disables one input; the
        /// segment handler can later change Enabled on the same controls without updating the flag.
        /// </summary>
        public bool ShowSeries
        {
            get {return mblnSeries;}
            set 	{
				mblnSeries = value;
				this.txtSeries.Enabled = value;
			}
            }
        public bool ShowBuySell
        {
            get {return mblnBuySell;}
            set 	{
				mblnBuySell = value;
				this.cmbBuySell.Enabled = value;
			}
            }
        public bool ShowExchange
        {
            get {return mblnExchange;}
            set 	{
				mblnExchange = value;
				this.cmbExchanges.Enabled = value;
			}
            }
        /// <summary>
        /// When true, a segment change enables, disables and clears the symbol, series, instrument
        /// and option-type inputs to suit that segment.
        /// </summary>
        public bool DisableFields
        {
            get {return mblnDisableFields;}
            set {mblnDisableFields = value;}
            }
        /// <summary>
        /// When false, every segment change disables both the buy/sell and intraday combos.
        /// </summary>
        public bool DisableBuyIntra
        {
            get {return mblnDisableBuyIntra;}
            set {mblnDisableBuyIntra = value;}
            }
        public bool ShowInstrumentType
        {
            get {return mblnInstrumentType;}
            set 	{
				mblnInstrumentType = value;
				this.txtInstrumentName.Enabled = value;
			}
            }
        public bool ShowOptionType
        {
            get {return mblnOptionType;}
            set 	{
				mblnOptionType = value;
				this.cmbOptionType.Enabled = value;
			}
            }
        public bool ShowSegment
        {
            get {return mblnSegment;}
            set 	{
				mblnSegment = value;
				this.cmbSegments.Enabled = value;
			}
            }
        public bool ShowSymbol
        {
            get {return mblnSymbol;}
            set 	{
				mblnSymbol = value;
				this.txtSymbol.Enabled = value;
			}
            }
        public bool ShowAccount
        {
            get {return mblnShowAccount;}
            set 	{
				mblnShowAccount = value;
				this.ctlBackOffice.Enabled = mblnShowAccount;
			}
            }
        
        public bool ShowBackOfficeNProfile
        {
			get { return mblnShowBackOfficeNProfile; }
			set { mblnShowBackOfficeNProfile = value; }
        }
		
        public bool ShowIntraDay
        {
            get {return mblnIntraDay;}
            set 	{
				mblnIntraDay = value;
				this.cmbIntraday.Enabled = mblnIntraDay;
			}
            }
        public bool ShowProfile
        {
			get { return mblnShowProfile; }
			set { mblnShowProfile = value; }
			}
			
		public bool ShowUserTypeSelection {
			get {return this.pnlUserTypes.Visible;}
			set {this.pnlUserTypes.Visible = value;}
		}
		
		/// <summary>
		/// When the user-type radios are hidden, the Id panel is undocked and placed at Left 30 so
		/// it is not left in its docked position inside the table cell.
		/// </summary>
		public bool ShowId {
			get {return mblnShowId;}
			set {
				if ((this.pnlUserTypes.Visible == false) && value){
					this.pnlId.Dock = DockStyle.None;
					this.pnlId.Left = 30;
				}
				mblnShowId = value;
				this.pnlId.Visible = mblnShowId;
				this.txtId.Visible = mblnShowId;
				this.lblId.Visible = mblnShowId;
				}
			}
			
        /// <summary>
        /// Hides or shows the outer container and both inner panels together.
        /// </summary>
        public bool ShowIntraDayBuySell
        {
            get {return mblnShowIntradayBuySell;}
            set {
				mblnShowIntradayBuySell = value;
				this.pnlBuySellIntraDay.Visible = mblnShowIntradayBuySell;
				this.pnlBuySell.Visible = mblnShowIntradayBuySell;
				this.pnlIntraDay.Visible = mblnShowIntradayBuySell;
			}
            }
        public bool ShowAggregate
        {
			get {return mblnShowAggregate;}
			set {
				mblnShowAggregate = value;
				this.chkGroupAggregate.Visible = mblnShowAggregate;
			}
            }
        public bool ShowExpiryDate
        {
			get { return mblnShowExpiryDate; }
			set {
				mblnShowExpiryDate = value;
				this.pnlExpiryDate.Visible = value;
			}
			}
		public bool ShowStrikePrice {
			get { return mblnShowStrikePrice; }
			set {
				mblnShowStrikePrice = value;
				this.pnlStrikePrice.Visible = value;
			}
		}
		/// <summary>
		/// Pushes the login details into the back-office control and allows a blank entry there;
		/// note that Load replaces this field with the helper singleton when not in designer mode.
		/// </summary>
		public UtilitiesHelper.UtilityLoginDetails LoginDetails {
			get{return mobjUtilityLoginDetails;}
			set {
				mobjUtilityLoginDetails = value;
				if (ctlBackOffice != null){
					ctlBackOffice.BlankAllowInCombo = true;
					ctlBackOffice.LoginDetails = mobjUtilityLoginDetails;
				}
			}
		}

        public string[] ExpiryDates
        {
            // Builds a copy with a blank first entry, so {"A","B"} becomes {"", "A", "B"}; the
            // copy is kept only in a local array.
            set 	{
				int intIndex;
				if (value != null) {
					string[] lstrDates = new string[value.Length + 1];
					lstrDates[0] = "";
					var lintLastIndex = value.Length - 1;
					for (intIndex = 0; intIndex <= lintLastIndex; intIndex++) {
						lstrDates[intIndex + 1] = value[intIndex];
					}
				}
			}
        }
        /// <summary>
        /// Runs once when the control loads: it fills the combos, resets the tokens, wires
        /// tooltips, connects the helpers and then shrinks the layout.
        /// </summary>
        private void ctlListSearchControl_Load(object sender, EventArgs e) {
        	cmbBuySell.Items.Clear();
			cmbBuySell.Items.AddRange(mstrArrBuySell);
			cmbBuySell.SelectedIndex = 0;
			cmbIntraday.Items.Clear();
			cmbIntraday.Items.AddRange(mstrArrIntraday);
			cmbIntraday.SelectedIndex = 0;
			if (mblnIntraDay == false){
				cmbIntraday.SelectedIndex = 0;
			}
			
			// Marks every token slot as empty with -1.
			int i;
			var lintLastSecurityIndex = mlngSecurityTokens.Length - 1;
			for (i = 0; i <= lintLastSecurityIndex; i++) {
				mlngSecurityTokens[i] = -1;
			}
			
			var lintLastContractIndex = mlngContractTokens.Length - 1;
			for (i = 0; i <= lintLastContractIndex; i++) {
				mlngContractTokens[i] = -1;
			}
			
			optGroup.Select();
			chkGroupAggregate.Visible = mblnShowAggregate;
			
			// Tooltips are wired after the designer has created every child, starting from the
			// control's own collection.
			SetHandlers(this.Controls);

			// The helpers are fetched before the combos are filled, because the exchange and
			// market handlers call into mobjUtilityEMS if filling changes a selection.
			if (modGenericFunctions_.IsInDesignerMode == false) {
				mobjUtilityScript = UtilitiesHelper.UtilityScript.GetInstance;
				mobjUtilityLoginDetails = UtilitiesHelper.UtilityLoginDetails.GETInstance;
				mobjUtilityEMS = UtilitiesHelper.UtilityEMS.GetInstance;
				ComboBox lcmbCombo = cmbExchanges;
				mobjUtilityEMS.FillExchangeCombo(ref lcmbCombo, true);
				lcmbCombo = cmbMarket;
				mobjUtilityEMS.FillMarketCombo(ref lcmbCombo, true);
				lcmbCombo = cmbSegments;
				mobjUtilityEMS.FillSegmentCombo(ref lcmbCombo, true);
				ctlBackOffice.LoginDetails = mobjUtilityLoginDetails;
			}
			
			// Runs last so it sees the final visibility of the expiry panel, which ShowExpiryDate
			// may have set before Load.
			AdjustPanelSecurityContractHeight();
		}
	    /// <summary>
	    /// Attaches the hover tooltip only to controls whose exact runtime type is cmpTextbox,
	    /// cmpCombobox or BackOffice, so subclasses are not matched. It recurses only into
	    /// containers that are exactly cmpPanel or cmpGroupBox, so children of a plain Panel or
	    /// TableLayoutPanel are not visited.
	    /// </summary>
	    private void SetHandlers(System.Windows.Forms.Control.ControlCollection pobjControl){
			foreach(Control lobjChildControl in pobjControl){
	            if (lobjChildControl.GetType() == typeof(cmpTextbox) || lobjChildControl.GetType() == typeof(cmpCombobox) || lobjChildControl.GetType() == typeof(LoginBackOfficeIdControl.BackOffice)){
					lobjChildControl.MouseHover += this.ShowToolTip;
	            }
	            if (lobjChildControl.GetType() == typeof(cmpPanel) | lobjChildControl.GetType() == typeof(cmpGroupBox)){
					this.SetHandlers(lobjChildControl.Controls);
	            }
			}
		}
	    /// <summary>
	    /// Uses the control's name minus its first three characters as the tip, for example
	    /// "cmbMarket" becomes "Market"; a name shorter than three characters throws, and the
	    /// exception is recorded and cleared so hovering never raises an error.
	    /// </summary>
	    private void ShowToolTip(object sender, EventArgs mouseeevent){
	        try{
				var lobjControl = ((System.Windows.Forms.Control)sender);
	            this.tlpTip.SetToolTip(lobjControl, lobjControl.Name.Substring(3));
		    }
			catch(Exception ex){
		    	ProjectData.SetProjectError(ex);
		    	ProjectData.ClearProjectError();
		    }
		}
		
		/// <summary>
		/// Forwards focus on the whole control to the exchange combo, the first field in the
		/// layout.
		/// </summary>
		private void SearchControl_GotFocus(object sender, EventArgs e)
		{
			cmbExchanges.Focus();
		}
		
		/// <summary>
		/// Puts each list back on its first entry where it has any entries, clears the text inputs
		/// and the option type, checks the Branch radio and blanks the back-office ID.
		/// </summary>
		public void RefreshControls()
		{
			if (this.cmbExchanges.Items.Count > 0) {
				this.cmbExchanges.SelectedIndex = 0;
			}
			if (this.cmbMarket.Items.Count > 0) {
				cmbMarket.SelectedIndex = 0;
			}
			if (this.cmbSegments.Items.Count > 0) {
				this.cmbSegments.SelectedIndex = 0;
			}
			this.ctlBackOffice.ResetText();
			this.txtSymbol.ResetText();
			this.txtSeries.ResetText();
			this.txtInstrumentName.ResetText();
			this.cmbOptionType.SelectedIndex =  -1;
			if (this.cmbBuySell.Items.Count > 0) {
				cmbBuySell.SelectedIndex = 0;
			}
			if (this.cmbIntraday.Items.Count > 0) {
				this.cmbIntraday.SelectedIndex = 0;
			}
			this.txtId.ResetText();
			this.optGroup.Checked = true;
			this.ctlBackOffice.SetTxtBackOfficeId = "";
		}
		
		/// <summary>
		/// The getter turns the exchange name into an ID through the helper and returns "0" before
		/// Load; the setter instead treats its value as a combo index.
		/// </summary>
		public string SelectedExchangeId
		{
			get
			{
				if (mobjUtilityEMS != null) {
					return mobjUtilityEMS.GetExchangeId(this.cmbExchanges.Text);
				}
				return Conversions.ToString(0);
			}
		set {
			if (value != null && value.Trim().Length > 0 && this.cmbExchanges.Items.Count > 0 && Conversions.ToDouble(value) < this.cmbExchanges.Items.Count) {
				this.cmbExchanges.SelectedIndex = Conversions.ToInteger(value);
			}
			else {
				this.cmbExchanges.SelectedIndex =  -1;
			}
		}
		}
		
		public string selectedExchange {
			get {return this.cmbExchanges.Text;}
			set 	{
				// Text assignment is skipped while the list is empty.
				if (this.cmbExchanges.Items.Count > 0) {
					this.cmbExchanges.Text = value;
				}
			}
		}
		
		public string selectedSegment {
			get {return this.cmbSegments.Text;}
			set {this.cmbSegments.Text = value;}
		}
		
		/// <summary>
		/// Returns "" before the helpers exist; the setter, like the exchange one, takes a combo
		/// index, not an ID.
		/// </summary>
		public string SelectedSegmentId {
			get {
				if (mobjUtilityEMS == null) {
					return "";
				}
				return mobjUtilityEMS.GetSegmentId(this.cmbSegments.Text);
			}
			set {
				// Only indexes from 0 to Count - 1 are applied; anything else, including blank or
				// null, clears the selection.
				if (value != null && value.Trim().Length > 0 && Conversions.ToInteger(value) < this.cmbSegments.Items.Count && Conversions.ToInteger(value) >= 0) {
					this.cmbSegments.SelectedIndex = Conversions.ToInteger(value);
				}
				else {
					this.cmbSegments.SelectedIndex =  -1;
				}
			}
		}
		
		public string selectedMarket {
			get {return this.cmbMarket.Text;}
			set {this.cmbMarket.Text = value;}
		}
		
		public string SelectedMarketId {
			get {
				// In design mode this returns "0" without using the helper.
				return this.DesignMode == true ? "0" : mobjUtilityEMS.GetMarketId(this.cmbMarket.Text);
			}
			set 	{
				if (value != null && value.Trim().Length > 0 && Conversions.ToInteger(value) < this.cmbMarket.Items.Count && Conversions.ToInteger(value) >= 0) {
					this.cmbMarket.SelectedIndex = Conversions.ToInteger(value);
				}
				else {
					this.cmbMarket.SelectedIndex =  -1;
				}
			}
		}
		
		public string SelectedSymbol {
			get {return this.txtSymbol.Text;}
			set {this.txtSymbol.Text = value;}
		}
		
		/// <summary>
		/// Returns the selected index as text, for example "2" for Sell; the setter ignores
		/// out-of-range values and keeps the current selection.
		/// </summary>
		public string SelectedBuySell {
			get{return Conversions.ToString(cmbBuySell.SelectedIndex);}
			set{
				// The non-short-circuit & evaluates both conversions, so a non-numeric value
				// throws rather than being skipped.
				if (value.Trim().Length > 0 && Conversions.ToInteger(value) < this.cmbBuySell.Items.Count & Conversions.ToInteger(value) >= 0) {
					this.cmbBuySell.SelectedIndex = Conversions.ToInteger(value);
				}
			}
		}
		
		public string SelectedSeries {
			get {return this.txtSeries.Text;}
			set {this.txtSeries.Text = value;}
		}
		
		public string SelectedAccount {
			get {return this.ctlBackOffice.SubUserBackOfficeId;}
			set {this.ctlBackOffice.SetTxtBackOfficeId = value;}
		}
		
		public string SelectedLoginId {
			get {return this.ctlBackOffice.SubUserLoginId;}
		}
		
		/// <summary>
		/// Returns the trimmed name, or "" when it is only whitespace.
		/// </summary>
		public string SelectedInstrumentName {
			get {
				if (this.txtInstrumentName.Text.Trim().Length > 0) {
					return this.txtInstrumentName.Text.Trim();
				}
				else {
					return "";
				}
			}
			set {this.txtInstrumentName.Text = value;}
		}
		
		/// <summary>
		/// Converts the displayed expiry into the helper's long form using the current exchange and
		/// market IDs; it returns 0 when the helpers are missing or no expiry is chosen.
		/// </summary>
		public long SelectedLongExpiryDate {
			get {
				if ((mobjUtilityEMS != null && mobjUtilityScript != null && this.ctlExpiryDateControl.ExpiryDate.Trim().Length > 0)) {
					return Conversions.ToLong(mobjUtilityScript.GetLongExpiryDateForScript((Conversions.ToInteger(mobjUtilityEMS.GetExchangeId(this.cmbExchanges.Text))), this.ctlExpiryDateControl.ExpiryDate, mobjUtilityEMS.GetMarketId(this.cmbMarket.Text)));
				}
				else {
					return 0;
				}
			}
		}
		
		public string SelectedDisplayExpiryDate {
			get {return this.ctlExpiryDateControl.ExpiryDate;}
			set {this.ctlExpiryDateControl.ExpiryDate = value;}
		}
		
		/// <summary>
		/// Returns "-1" before the helpers are loaded; otherwise the helper converts the displayed
		/// strike text.
		/// </summary>
		public string SelectedStrikePrice {
			get {
				if (mobjUtilityEMS != null && mobjUtilityScript != null) {
					return UtilitiesHelper.UtilityScript.GetActualStrikePrice(this.cboStrikePrice.Text);
				}
				return "-1";
			}
		}

		public string SelectedDisplayStrikePrice {
			get {return this.cboStrikePrice.Text;}
			set {this.cboStrikePrice.Text = value;}
		}
		
		public string SelectedOptionType {
			get {
				// Index 0 and no selection both yield "", so with items All, Call, Put, index 2
				// returns "Put" and index 0 returns "".
				if (this.cmbOptionType.SelectedIndex > -1 & this.cmbOptionType.Items.Count > 0) {
					if (this.cmbOptionType.SelectedIndex > 0) {
						return Conversions.ToString(this.cmbOptionType.Items[this.cmbOptionType.SelectedIndex]);
					}
					else {
						return "";
					}
				}
				else {
					return "";
				}
			}
			set 	{
				// Clears the selection first so an unmatched value leaves nothing selected; the
				// match is an exact, case-sensitive comparison with each item.
				this.cmbOptionType.SelectedIndex =  -1;
				int lintIndex;
				var lintLastIndex = this.cmbOptionType.Items.Count - 1;
				for (lintIndex = 0; lintIndex <= lintLastIndex; lintIndex++) {
					if (Operators.ConditionalCompareObjectEqual(this.cmbOptionType.Items[lintIndex], value, false)) {
						this.cmbOptionType.SelectedIndex = lintIndex;
						break;
					}
				}
			}
			}
		public long[] SelectedSecurityTokens {
			get {return this.mlngSecurityTokens;}
		}
		public long[] SelectedContractTokens {
			get {return this.mlngContractTokens;}
		}
		
		public string Account {
			get {
				return ctlBackOffice.SubUserBackOfficeId;
			}
			set {
				ctlBackOffice.SetTxtBackOfficeId = value;
			}
		}
		public bool Group {
			get {
				return optGroup.Checked;
			}
			set {
				this.optGroup.Checked = value;
			}
		}
		public bool Individual {
			get {
				return optIndividual.Checked;
			}
			set {
				this.optIndividual.Checked = value;
			}
		}
		public bool Aggregate {
			get {
				return this.chkGroupAggregate.Checked;
			}
			set {
				this.chkGroupAggregate.Checked = value;
			}
		}
		
		/// <summary>
		/// The comparison ignores case because the text is upper-cased: "Intraday" gives "N",
		/// "Delivery" gives "Y", and "All" or any other text gives "".
		/// </summary>
		public string SelectDay {
			get {
				if (Operators.CompareString(this.cmbIntraday.Text.ToUpper(), "INTRADAY", false) == 0) {
					return "N";
				}
				else if (Operators.CompareString(this.cmbIntraday.Text.ToUpper(), "DELIVERY", false) == 0) {
					return "Y";
				}
				else if (Operators.CompareString(this.cmbIntraday.Text.ToUpper(), "ALL", false) == 0) {
					return "";
				}
				else {
					return "";
				}
			}
		}
		
		public string SelectedId {
			get{return txtId.Text.Trim();}
			set{txtId.Text = value;}
		}
		
		/// <summary>
		/// Returns "Y" only when Branch is checked; Individual and no selection both give "N".
		/// </summary>
		public string SelectedGroup {
			get {
				if (this.optGroup.Checked) {
					return "Y";
				}
				else if (optIndividual.Checked) {
					return "N";
				} else {
					return "N";
				}
			}
		}
		
		public string SelectedAggregate {
			get {
				if (this.chkGroupAggregate.Checked) {
					return "Y";
				} else 	{
					return "N";
				}
			}
		}
		/// <summary>
		/// Derives the option-type list from the instrument name prefix. FUT gives only "XX",
		/// selected. OPT gives the four call and put codes with none selected. Any other name gives
		/// all five codes.
		/// </summary>
		private void SetValues(){
			if (this.txtInstrumentName.Text.ToUpper().StartsWith("FUT")){
				this.cmbOptionType.Items.Clear();
				this.cmbOptionType.Items.Add("XX");
				this.cmbOptionType.SelectedIndex = 0;
			} else if (this.txtInstrumentName.Text.ToUpper().StartsWith("OPT")){
				this.cmbOptionType.Items.Clear();
				this.cmbOptionType.Items.Add("CA");
				this.cmbOptionType.Items.Add("CE");
				this.cmbOptionType.Items.Add("PA");
				this.cmbOptionType.Items.Add("PE");
			} else{
				this.cmbOptionType.Items.Clear();
				this.cmbOptionType.Items.Add("XX");
				this.cmbOptionType.Items.Add("CA");
				this.cmbOptionType.Items.Add("CE");
				this.cmbOptionType.Items.Add("PA");
				this.cmbOptionType.Items.Add("PE");
			}
			
			// A name ending in IDX forces the symbol to NIFTY; otherwise a NIFTY left over from an
			// earlier call is cleared.
			if (this.txtInstrumentName.Text.ToUpper().EndsWith("IDX")){
				this.txtSymbol.Text = "NIFTY";
			} else if (Operators.CompareString(this.txtSymbol.Text, "NIFTY", false) == 0){
				this.txtSymbol.Text = "";
			}
			
			// A non-empty instrument name rules out a series, so the series is cleared and segment
			// index 2 is chosen.
			if (this.txtInstrumentName.Text.Length > 0){
				this.txtSeries.Text = "";
				this.cmbSegments.SelectedIndex = 2;
			}
		}
		/// <summary>
		/// Typing a series switches to segment index 1 and clears the instrument-side inputs; this
		/// is the reverse of the instrument rule in SetValues.
		/// </summary>
		private void txtSeries_LostFocus(object sender, EventArgs e){
			if (this.txtSeries.Text.Trim().Length > 0){
				this.cmbSegments.SelectedIndex = 1;
				this.txtInstrumentName.Text = "";
				this.cmbOptionType.SelectedIndex = -1;
				if (Operators.CompareString(this.txtSymbol.Text, "NIFTY", false) == 0){
					this.txtSymbol.Text = "";
				}
			}
		}
		/// <summary>
		/// Keeps the two input sets exclusive on leaving the segment combo: index 1 drops
		/// instrument, option type and a NIFTY symbol, and index 2 drops the series.
		/// </summary>
		private void cmbSegments_LostFocus(object sender, EventArgs e){
			
			if (this.cmbSegments.SelectedIndex == 1){
				this.txtInstrumentName.Text = "";
				this.cmbOptionType.SelectedIndex = -1;
				if (Operators.CompareString(this.txtSymbol.Text, "NIFTY", false) == 0){
					this.txtSymbol.Text = "";
				}
			} else if (this.cmbSegments.SelectedIndex == 2){
				this.txtSeries.Text = "";
			}
		}
		
		/// <summary>
		/// Loops over the returned scripts, then hides the sending search window and shows the
		/// parent form again.
		/// </summary>
		private void ReceiveSelectedSecurity(object sender, Search.ISearchEventArgs e)
		{
			if (e != null && e.Script != null) {
				int i;
				Utilities.ScriptCollection lcolScripts = e.Script;
				if (lcolScripts.Count > 0) {
					var lintLastIndex = lcolScripts.Count - 1;
					for (i = 0; i <= lintLastIndex; i++) {
						Utilities.Security lobjScrip = (Utilities.Security)lcolScripts.Item(i);
					}
				}
			}
			
			if (sender != null) {
				// Late binding finds the sender's method named "hide" at run time; Visual Basic
				// binding ignores case, so it resolves to Hide.
				NewLateBinding.LateCall(sender, null, "hide", new object[] {}, null, null, null, true);
			}
			if (this.ParentForm != null) {
				this.ParentForm.Visible = true;
			}
			
		}
		
		/// <summary>
		/// Same flow as ReceiveSelectedSecurity, with contracts in place of securities.
		/// </summary>
		private void ReceiveSelectedContract(object sender, Search.ISearchEventArgs e)
		{
			if (e != null && e.Script != null) {
				int i;
				Utilities.ScriptCollection lcolScripts = e.Script;
				if (lcolScripts.Count > 0) {
					var lintLastIndex = lcolScripts.Count - 1;
					for (i = 0; i <= lintLastIndex; i++) {
						Utilities.Contract lcontract = (Utilities.Contract)lcolScripts.Item(i);
					}
				}
			}
			if (sender != null) {
				NewLateBinding.LateCall(sender, null, "hide", new object[] {}, null, null, null, true);
			}
			if (this.ParentForm != null) {
				this.ParentForm.Visible = true;
			}
		}
		/// <summary>
		/// The segment text is compared case-insensitively with the General segment constants, so
		/// the order of the combo entries does not matter here.
		/// </summary>
		private void cmbSegments_SelectedIndexChanged(object sender, EventArgs e)
		{
			if (mblnDisableFields) {
    			// Cash-type segments: the instrument and option type are cleared and locked, and
    			// symbol, series and intraday are open.
    			if (Operators.CompareString(this.cmbSegments.Text.ToUpper(), General.SGT_EQUITY.ToUpper(), false) == 0 || Operators.CompareString(this.cmbSegments.Text.ToUpper(), General.SGT_COMM_CASH.ToUpper(), false) == 0) {
					this.txtInstrumentName.Text = "";
					this.cmbOptionType.Text = "";
					this.txtInstrumentName.Enabled = false;
					this.cmbOptionType.Enabled = false;
					this.txtSymbol.Enabled = true;
					this.txtSeries.Enabled = true;
					this.cmbIntraday.Enabled = true;
				}
				// Derivative segments: symbol and series are cleared, the series is locked, and
				// intraday is forced to All and locked.
				if (Operators.CompareString(this.cmbSegments.Text.ToUpper(), General.SGT_FUTURES.ToUpper(), false) == 0 || Operators.CompareString(this.cmbSegments.Text.ToUpper(), General.SGT_OPTIONS.ToUpper(), false) == 0 || Operators.CompareString(this.cmbSegments.Text.ToUpper(), General.SGT_COMM_FUTURES.ToUpper(), false) == 0 || Operators.CompareString(this.cmbSegments.Text.ToUpper(), General.SGT_COMM_OPTIONS.ToUpper(), false) == 0) {
					this.txtSymbol.Text = "";
					this.txtSeries.Text = "";
					this.txtInstrumentName.Enabled = true;
					this.cmbOptionType.Enabled = true;
					// Commodity derivatives offer only All and XX; equity derivatives get All,
					// Call and Put, with All preselected in both cases.
					if (Operators.CompareString(this.cmbSegments.Text.ToUpper(), General.SGT_COMM_FUTURES.ToUpper(), false) == 0 || Operators.CompareString(this.cmbSegments.Text.ToUpper(), General.SGT_COMM_OPTIONS.ToUpper(), false) == 0) {
						this.cmbOptionType.Items.Clear();
						this.cmbOptionType.Items.Add("All");
						this.cmbOptionType.Items.Add("XX");
						this.cmbOptionType.SelectedIndex = 0;
					} else {
						this.cmbOptionType.Items.Clear();
						this.cmbOptionType.Items.AddRange(mstrArrOptionType);
						this.cmbOptionType.SelectedIndex = 0;
					}
					this.txtSymbol.Enabled = true;
					this.txtSeries.Enabled = false;
					this.cmbIntraday.Text = "All";
					this.cmbIntraday.Enabled = false;
				}
				// "All" clears every instrument filter and leaves only the symbol and intraday
				// editable.
				if (Operators.CompareString(this.cmbSegments.Text.ToUpper(), "All".ToUpper(), false) == 0) {
					this.txtSymbol.Text = "";
					this.txtSeries.Text = "";
					this.txtInstrumentName.Text = "";
					this.cmbOptionType.Text = "";
					this.txtInstrumentName.Enabled = false;
					this.cmbOptionType.Enabled = false;
					this.txtSymbol.Enabled = true;
					this.txtSeries.Enabled = false;
					this.cmbIntraday.Enabled = true;
				}
			}
			// Runs even when DisableFields is false, so it overrides any earlier enabling of these
			// two combos.
			if ((mblnDisableBuyIntra == false)) 	{
				this.cmbIntraday.Enabled = false;
				this.cmbBuySell.Enabled = false;
			}
		}

        /// <summary>
        /// The helper receives the three combos by reference and refreshes markets and segments for
        /// the chosen exchange; the symbol autocomplete list is then reloaded for that exchange.
        /// </summary>
        private void cmbExchanges_SelectedIndexChanged(object sender, EventArgs e)
        {
			ComboBox lcmbExchanges = cmbExchanges;
			ComboBox lcmbMarket = cmbMarket;
			ComboBox lcmbSegments = cmbSegments;
			ComboBox cmbExchgTemp = null;
            mobjUtilityEMS.OnExchangesChanged(ref lcmbExchanges, ref lcmbMarket, ref lcmbSegments, true, ref cmbExchgTemp);
            if (mobjUtilityEMS != null && mobjUtilityScript != null)
            {
	            string lstrExchangeId = mobjUtilityEMS.GetExchangeId(this.cmbExchanges.Text);
				// An unknown exchange, where the ID is null or "-1", falls back to ID 0 for the
				// symbol lookup.
				if (lstrExchangeId == null || Operators.CompareString(lstrExchangeId, "-1", false) == 0) {
					lstrExchangeId = "0";
				}
				this.txtSymbol.Choices = mobjUtilityScript.get_GetScriptSymbols((Conversions.ToInteger(lstrExchangeId)), 0, "", "");
            }
        }
		/// <summary>
		/// Reloads symbols for the exchange and market pair, then expiries and strikes, but only
		/// for the panels that are visible.
		/// </summary>
		private void cmbMarket_SelectedIndexChanged(object sender, EventArgs e){
			ComboBox lcmbExchanges = cmbExchanges;
			ComboBox lcmbMarket = cmbMarket;
			ComboBox lcmbSegments = cmbSegments;
			mobjUtilityEMS.OnMarketChanged(ref lcmbExchanges, ref lcmbMarket, ref lcmbSegments, true, null);
			if (mobjUtilityEMS != null && mobjUtilityScript != null){
				this.txtSymbol.Choices = mobjUtilityScript.get_GetScriptSymbols((Conversions.ToInteger(mobjUtilityEMS.GetExchangeId(this.cmbExchanges.Text))), (Conversions.ToInteger(mobjUtilityEMS.GetMarketId(this.cmbMarket.Text))), "", "");
				if (this.pnlExpiryDate.Visible) {
					// Cleared before reloading so the old dates are not kept if the new lookup
					// returns nothing.
					this.ctlExpiryDateControl.ExpiryDates = null;
					this.ctlExpiryDateControl.ExpiryDates = mobjUtilityScript.GetExpiryDates((Conversions.ToInteger(mobjUtilityEMS.GetExchangeId(this.cmbExchanges.Text))), (Conversions.ToInteger(mobjUtilityEMS.GetMarketId(this.cmbMarket.Text))), "", this.txtInstrumentName.Text, false);
				}
				
				if (this.pnlStrikePrice.Visible) {
					// The strike lookup uses the current symbol, instrument and expiry, converted
					// to its long form as in SelectedLongExpiryDate.
					string[] larrStrikePrices = mobjUtilityScript.GetStrikePrices(mobjUtilityEMS.GetExchangeId(this.cmbExchanges.Text), this.txtSymbol.Text, this.txtInstrumentName.Text, Conversions.ToLong(mobjUtilityScript.GetLongExpiryDateForScript((Conversions.ToInteger(mobjUtilityEMS.GetExchangeId(this.cmbExchanges.Text))), this.ctlExpiryDateControl.ExpiryDate, mobjUtilityEMS.GetMarketId(this.cmbMarket.Text))), (mobjUtilityEMS.GetMarketId(this.cmbMarket.Text)));
					// A null or empty result leaves the previous strike list in place.
					if (larrStrikePrices != null) {
						if (larrStrikePrices.Length > 0) {
							this.cboStrikePrice.Items.Clear();
							this.cboStrikePrice.Items.AddRange(larrStrikePrices);
						}
					}
				}
				
			}
		}
		/// <summary>
		/// Stops the shrink from being applied twice, since each call would remove the expiry
		/// height again.
		/// </summary>
		private bool mblnHeightAlreadyAdjusted = false;
		/// <summary>
		/// With the designer sizes and the expiry panel hidden, pnlContract shrinks by 25 + 2 = 27,
		/// from 70 to 43, and the outer panel becomes 43 + 45 = 88.
		/// </summary>
		private void AdjustPanelSecurityContractHeight() {
			if (!this.pnlExpiryDate.Visible && !mblnHeightAlreadyAdjusted) {
				this.pnlContract.Height -= (this.pnlExpiryDate.Height + 2);
				this.pnlSecurityContract.Height = this.pnlContract.Height + this.pnlSecurity.Height;
				mblnHeightAlreadyAdjusted = true;
			}
		}
		
		/// <summary>
		/// Select moves keyboard focus to the exchange combo, the first field.
		/// </summary>
		public void setFocusOnExchange()
		{
			this.cmbExchanges.Select();
		}
	}
}
