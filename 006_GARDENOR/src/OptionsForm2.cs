/*
 * A modal options dialog that reads its values from the "Curve" section of NcEdit.ini when the
 * form loads. It shows a live preview of the header text in editResult and writes the values back
 * only when OK is clicked. Callers pass in the source header with SetSourceText, show the dialog,
 * and after OK read the choices through the Get and Is accessors. When RadioFile is selected, the
 * preview comes from AppPaths.RemoveBlockNumbersPreview. Otherwise it comes from
 * AppPaths.RenumberPreview, which takes every numeric, text and check value on the form.
 */
#pragma warning disable 1591

/// <summary>
/// Options dialog for building the program or file header.
/// </summary>
public sealed class OptionsForm2 : DevComponents.DotNetBar.Office2007Form
{
	/// <summary>
	/// The unmodified header from SetSourceText; every preview is rebuilt from it rather than from
	/// editResult.
	/// </summary>
	private string mHeader;
	private GARDENOR.cLanguage.CLanguage mLang;
	private GARDENOR.cSettings mSettings;
	
	private System.ComponentModel.IContainer components;
	private System.Windows.Forms.RadioButton RadioProgram;
	private System.Windows.Forms.RadioButton RadioFile;
	private DevComponents.DotNetBar.LabelX labelX1;
	private DevComponents.DotNetBar.LabelX labelX2;
	private DevComponents.DotNetBar.LabelX labelX3;
	private DevComponents.DotNetBar.LabelX labelX4;
	private DevComponents.DotNetBar.LabelX labelX5;
	private DevComponents.DotNetBar.Controls.TextBoxX editRadiusStart;
	private DevComponents.DotNetBar.Controls.TextBoxX editScale;
	private DevComponents.DotNetBar.Controls.TextBoxX textBoxX3;
	private DevComponents.DotNetBar.Controls.TextBoxX textBoxX4;
	private DevComponents.DotNetBar.Controls.TextBoxX editRadius;
	private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX1;
	private DevComponents.DotNetBar.ButtonX buttonOk;
	private DevComponents.DotNetBar.ButtonX buttonCancle;
	private DevComponents.DotNetBar.Controls.CheckBoxX checkVarDim;
	private DevComponents.DotNetBar.Controls.CheckBoxX checkShowTool;
	private DevComponents.DotNetBar.Controls.CheckBoxX checkClearBefore;
	private DevComponents.DotNetBar.Controls.TextBoxX editResult;
	private DevComponents.DotNetBar.LabelX labelX6;
	private DevComponents.DotNetBar.Controls.CheckBoxX checkAutObj;

	public OptionsForm2()
	{
		InitializeComponent();
		// Settings must exist before the language setup below, because the language file name is
		// read from them.
		mSettings = new GARDENOR.cSettings(AppPaths.GetSettingsPath() + "NcEdit.ini");
		mLang = new GARDENOR.cLanguage.CLanguage();
		// The path is built as StartupPath, a backslash, the Language/IniFile value and ".lng";
		// with no stored value the path ends in "\en-en.lng".
		mLang.LanguageFile = System.Windows.Forms.Application.StartupPath + @"\" + mSettings.ReadString("Language", "IniFile", "en-en") + ".lng";
		mLang.Translate(this);

	}

    /// <summary>
    /// Convert.ToInt32 throws FormatException for non-numeric text such as "abc", and
    /// OverflowException beyond the Int32 range; nothing here catches either.
    /// </summary>
    public int GetSecondNumber(){
        int n;
            n = System.Convert.ToInt32(editRadius.Text);
    	return n;
    }

    public int GetFirstNumber(){
        int n;
           n = System.Convert.ToInt32(editRadiusStart.Text);
    	return n;
    }
	
    public int GetThirdNumber(){
        int n;
           n = System.Convert.ToInt32(editScale.Text);
    	return n;
    }

    public string GetSecondText(){
       return textBoxX3.Text;
    }

    public string GetFirstText(){
       return textBoxX4.Text;
    }
	
    public bool IsFirstOptionChecked(){
    	return checkBoxX1.Checked;
    }

      public bool IsSecondOptionChecked(){
        return checkVarDim.Checked;
    }

     public bool IsFourthOptionChecked(){
        return checkClearBefore.Checked;
    }

  public bool IsFifthOptionChecked() {
      return checkAutObj.Checked;
  }

     public bool IsThirdOptionChecked(){
        return checkShowTool.Checked;
    }
	
	/// <summary>
	/// Returns the header as it was passed in, not the preview text shown in editResult.
	/// </summary>
	public string GetSourceText() 
	{
		return mHeader;
	}
	
	public void SetSourceText(string header)
	{
		mHeader = header;
		editResult.Text = header;
	}
	
	/// <summary>
	/// Each key is written from the same control that InitFormData reads it into, so renaming a key
	/// or control means changing both methods.
	/// </summary>
	private void OnClickOk(object sender, System.EventArgs e)
	{
		mSettings.WriteString("Curve",  "RadiusStart",editRadiusStart.Text );
		mSettings.WriteString("Curve",  "Radius", editRadius.Text );
		mSettings.WriteString("Curve",  "VariableDim", textBoxX4.Text );
		mSettings.WriteString("Curve",  "Scale", editScale.Text  );
		mSettings.WriteString("Curve", "DestFormat", textBoxX3.Text  );
		mSettings.WriteBool("Curve", "Triangle", checkShowTool.Checked );
		mSettings.WriteBool("Curve", "VarDim", checkAutObj.Checked );
		mSettings.WriteBool("Curve", "ClearBefore", checkBoxX1.Checked  );
		mSettings.WriteBool("Curve", "AutomaticObjects", checkClearBefore.Checked  );
		mSettings.WriteBool("Curve", "ShowTool", checkVarDim.Checked );
		
		DialogResult = System.Windows.Forms.DialogResult.OK;
		Close();
	}
	
	private void OnClickCancel(object sender, System.EventArgs e)
	{
		DialogResult = System.Windows.Forms.DialogResult.Cancel;
		Close();
	}
	
	
	/// <summary>
	/// Shared handler for the radio buttons, text boxes and check boxes. It also runs while
	/// InitFormData assigns those controls, because each assignment raises TextChanged or
	/// CheckValueChanged. Any exception, such as a FormatException from non-numeric text, is
	/// swallowed, and the previous preview stays visible.
	/// </summary>
	private void OnClickUpdateSample(object sender, System.EventArgs e)
	{
		try{
			if (RadioFile.Checked)
			{
			    editResult.Text = AppPaths.RemoveBlockNumbersPreview(mHeader, checkVarDim.Checked, null);
			}
			else
			{
                editResult.Text = AppPaths.RenumberPreview(mHeader, System.Convert.ToInt32(editRadiusStart.Text), System.Convert.ToInt32(editRadius.Text), System.Convert.ToInt32(editScale.Text), textBoxX4.Text, textBoxX3.Text, checkBoxX1.Checked, checkVarDim.Checked, checkShowTool.Checked, checkClearBefore.Checked, checkAutObj.Checked, null);		

			}
		}catch (System.Exception ){}
		
	}
	
    public bool IsAlternateModeSelected()
    {
        return RadioFile.Checked;
    }
    
	/// <summary>
	/// Runs on Load. The current control value is passed as the default, so a missing key keeps the
	/// designer value, for example "100" for editScale.
	/// </summary>
	private void InitFormData(object sender, System.EventArgs e)
	{

			editRadiusStart.Text=mSettings.ReadString("Curve",  "RadiusStart",editRadiusStart.Text );
			editRadius.Text=mSettings.ReadString("Curve",  "Radius",editRadius.Text );
			textBoxX4.Text=mSettings.ReadString("Curve",  "VariableDim",textBoxX4.Text );
			editScale.Text=mSettings.ReadString("Curve",  "Scale",editScale.Text  );
			textBoxX3.Text=mSettings.ReadString("Curve", "DestFormat",textBoxX3.Text  );
			checkShowTool.Checked=mSettings.ReadBool("Curve", "Triangle",checkShowTool.Checked );
			checkAutObj.Checked=mSettings.ReadBool("Curve", "VarDim",checkAutObj.Checked );
			checkBoxX1.Checked=mSettings.ReadBool("Curve", "ClearBefore",checkBoxX1.Checked  );
			checkClearBefore.Checked = mSettings.ReadBool("Curve", "AutomaticObjects", checkClearBefore.Checked);
			checkVarDim.Checked=mSettings.ReadBool("Curve", "ShowTool",checkVarDim.Checked );
				
	}
	
	/// <summary>
	/// KeyPreview is enabled, so F1 reaches the form even while a child control has focus.
	/// </summary>
	private void KeyHelp(object sender, System.Windows.Forms.KeyEventArgs e)
	{
		if (e.KeyCode == System.Windows.Forms.Keys.F1)
		{
			DWHelp.Help.ShowHelp(mLang.GetText("MainForm", "Caption"), "Help", "NcOptionsForm.html", Launcher.IsWebLicensed);
		}
	}

	/// <summary>
	/// Handles the title-bar help button. Setting Cancel stops WinForms from entering its
	/// question-mark help mode after the help page has been opened.
	/// </summary>
	private void EditOptions(object sender, System.ComponentModel.CancelEventArgs e)
	{
		DWHelp.Help.ShowHelp(mLang.GetText("MainForm", "Caption"), "Help", "NcOptionsForm.html", Launcher.IsWebLicensed);
		
		e.Cancel=true;
	}
	
	/// <summary>
	/// Releases the designer components container only on explicit disposal, not during
	/// finalization.
	/// </summary>
	protected override void Dispose( bool disposing )
	{
		if( disposing )
		{
			if(components != null)
			{
				components.Dispose();
			}
		}
		base.Dispose( disposing );
	}

	#region Vom Windows Form-Designer generierter Code
	/// <summary>
	/// Erforderliche Methode für die Designerunterstützung. 
	/// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
	/// </summary>
	private void InitializeComponent()
	{
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(OptionsForm2));
        this.RadioProgram = new System.Windows.Forms.RadioButton();
        this.RadioFile = new System.Windows.Forms.RadioButton();
        this.labelX1 = new DevComponents.DotNetBar.LabelX();
        this.labelX2 = new DevComponents.DotNetBar.LabelX();
        this.labelX3 = new DevComponents.DotNetBar.LabelX();
        this.labelX4 = new DevComponents.DotNetBar.LabelX();
        this.labelX5 = new DevComponents.DotNetBar.LabelX();
        this.editRadiusStart = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.editScale = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.textBoxX3 = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.textBoxX4 = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.editRadius = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.checkBoxX1 = new DevComponents.DotNetBar.Controls.CheckBoxX();
        this.buttonOk = new DevComponents.DotNetBar.ButtonX();
        this.buttonCancle = new DevComponents.DotNetBar.ButtonX();
        this.checkVarDim = new DevComponents.DotNetBar.Controls.CheckBoxX();
        this.checkShowTool = new DevComponents.DotNetBar.Controls.CheckBoxX();
        this.checkClearBefore = new DevComponents.DotNetBar.Controls.CheckBoxX();
        this.editResult = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.labelX6 = new DevComponents.DotNetBar.LabelX();
        this.checkAutObj = new DevComponents.DotNetBar.Controls.CheckBoxX();
        this.SuspendLayout();
        // 
        // RadioProgram
        // 
        this.RadioProgram.AutoSize = true;
        this.RadioProgram.Checked = true;
        this.RadioProgram.Location = new System.Drawing.Point(12, 12);
        this.RadioProgram.Name = "RadioProgram";
        this.RadioProgram.Size = new System.Drawing.Size(87, 17);
        this.RadioProgram.TabIndex = 0;
        this.RadioProgram.TabStop = true;
        this.RadioProgram.Text = "radioButton1";
        this.RadioProgram.UseVisualStyleBackColor = true;
        this.RadioProgram.Click += new System.EventHandler(this.OnClickUpdateSample);
        // 
        // RadioFile
        // 
        this.RadioFile.AutoSize = true;
        this.RadioFile.Location = new System.Drawing.Point(12, 174);
        this.RadioFile.Name = "RadioFile";
        this.RadioFile.Size = new System.Drawing.Size(125, 17);
        this.RadioFile.TabIndex = 1;
        this.RadioFile.Text = "radioButton2";
        this.RadioFile.UseVisualStyleBackColor = true;
        this.RadioFile.Click += new System.EventHandler(this.OnClickUpdateSample);
        // 
        // labelX1
        // 
        this.labelX1.AutoSize = true;
        this.labelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.labelX1.Location = new System.Drawing.Point(27, 56);
        this.labelX1.Name = "labelX1";
        this.labelX1.Size = new System.Drawing.Size(28, 15);
        this.labelX1.TabIndex = 4;
        this.labelX1.Text = "labelX1";
        // 
        // labelX2
        // 
        this.labelX2.AutoSize = true;
        this.labelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.labelX2.Location = new System.Drawing.Point(27, 35);
        this.labelX2.Name = "labelX2";
        this.labelX2.Size = new System.Drawing.Size(80, 15);
        this.labelX2.TabIndex = 5;
        this.labelX2.Text = "labelX2";
        // 
        // labelX3
        // 
        this.labelX3.AutoSize = true;
        this.labelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.labelX3.Location = new System.Drawing.Point(27, 77);
        this.labelX3.Name = "labelX3";
        this.labelX3.Size = new System.Drawing.Size(70, 15);
        this.labelX3.TabIndex = 6;
        this.labelX3.Text = "labelX3";
        // 
        // labelX4
        // 
        this.labelX4.AutoSize = true;
        this.labelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.labelX4.Location = new System.Drawing.Point(27, 98);
        this.labelX4.Name = "labelX4";
        this.labelX4.Size = new System.Drawing.Size(70, 15);
        this.labelX4.TabIndex = 7;
        this.labelX4.Text = "labelX4";
        // 
        // labelX5
        // 
        this.labelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.labelX5.Location = new System.Drawing.Point(27, 119);
        this.labelX5.Name = "labelX5";
        this.labelX5.Size = new System.Drawing.Size(93, 35);
        this.labelX5.TabIndex = 8;
        this.labelX5.Text = "labelX5";
        this.labelX5.WordWrap = true;
        // 
        // editRadiusStart
        // 
        this.editRadiusStart.BackColor = System.Drawing.Color.White;
        this.editRadiusStart.Border.Class = "TextBoxBorder";
        this.editRadiusStart.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.editRadiusStart.DisabledBackColor = System.Drawing.Color.White;
        this.editRadiusStart.ForeColor = System.Drawing.Color.Black;
        this.editRadiusStart.Location = new System.Drawing.Point(141, 34);
        this.editRadiusStart.Name = "editRadiusStart";
        this.editRadiusStart.Size = new System.Drawing.Size(71, 20);
        this.editRadiusStart.TabIndex = 10;
        this.editRadiusStart.Text = "0";
        this.editRadiusStart.TextChanged += new System.EventHandler(this.OnClickUpdateSample);
        // 
        // editScale
        // 
        this.editScale.BackColor = System.Drawing.Color.White;
        this.editScale.Border.Class = "TextBoxBorder";
        this.editScale.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.editScale.DisabledBackColor = System.Drawing.Color.White;
        this.editScale.ForeColor = System.Drawing.Color.Black;
        this.editScale.Location = new System.Drawing.Point(141, 76);
        this.editScale.Name = "editScale";
        this.editScale.Size = new System.Drawing.Size(71, 20);
        this.editScale.TabIndex = 11;
        this.editScale.Text = "100";
        this.editScale.TextChanged += new System.EventHandler(this.OnClickUpdateSample);
        // 
        // textBoxX3
        // 
        this.textBoxX3.BackColor = System.Drawing.Color.White;
        this.textBoxX3.Border.Class = "TextBoxBorder";
        this.textBoxX3.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.textBoxX3.DisabledBackColor = System.Drawing.Color.White;
        this.textBoxX3.ForeColor = System.Drawing.Color.Black;
        this.textBoxX3.Location = new System.Drawing.Point(141, 128);
        this.textBoxX3.Name = "textBoxX3";
        this.textBoxX3.Size = new System.Drawing.Size(71, 20);
        this.textBoxX3.TabIndex = 13;
        this.textBoxX3.Text = "%_PI%:-360";
        this.textBoxX3.TextChanged += new System.EventHandler(this.OnClickUpdateSample);
        // 
        // textBoxX4
        // 
        this.textBoxX4.BackColor = System.Drawing.Color.White;
        this.textBoxX4.Border.Class = "TextBoxBorder";
        this.textBoxX4.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.textBoxX4.DisabledBackColor = System.Drawing.Color.White;
        this.textBoxX4.ForeColor = System.Drawing.Color.Black;
        this.textBoxX4.Location = new System.Drawing.Point(141, 97);
        this.textBoxX4.Name = "textBoxX4";
        this.textBoxX4.Size = new System.Drawing.Size(71, 20);
        this.textBoxX4.TabIndex = 12;
        this.textBoxX4.Text = "1000.0000";
        this.textBoxX4.TextChanged += new System.EventHandler(this.OnClickUpdateSample);
        // 
        // editRadius
        // 
        this.editRadius.BackColor = System.Drawing.Color.White;
        this.editRadius.Border.Class = "TextBoxBorder";
        this.editRadius.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.editRadius.DisabledBackColor = System.Drawing.Color.White;
        this.editRadius.ForeColor = System.Drawing.Color.Black;
        this.editRadius.Location = new System.Drawing.Point(141, 55);
        this.editRadius.Name = "editRadius";
        this.editRadius.Size = new System.Drawing.Size(71, 20);
        this.editRadius.TabIndex = 15;
        this.editRadius.Text = "0";
        this.editRadius.TextChanged += new System.EventHandler(this.OnClickUpdateSample);
        // 
        // checkBoxX1
        // 
        this.checkBoxX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.checkBoxX1.Location = new System.Drawing.Point(225, 34);
        this.checkBoxX1.Name = "checkBoxX1";
        this.checkBoxX1.Size = new System.Drawing.Size(108, 23);
        this.checkBoxX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
        this.checkBoxX1.TabIndex = 16;
        this.checkBoxX1.Text = "checkBoxX1";
        this.checkBoxX1.CheckValueChanged += new System.EventHandler(this.OnClickUpdateSample);
        // 
        // buttonOk
        // 
        this.buttonOk.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
        this.buttonOk.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        this.buttonOk.Location = new System.Drawing.Point(228, 216);
        this.buttonOk.Name = "buttonOk";
        this.buttonOk.Size = new System.Drawing.Size(85, 23);
        this.buttonOk.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
        this.buttonOk.TabIndex = 17;
        this.buttonOk.Text = "OK";
        this.buttonOk.Click += new System.EventHandler(this.OnClickOk);
        // 
        // buttonCancle
        // 
        this.buttonCancle.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
        this.buttonCancle.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        this.buttonCancle.Location = new System.Drawing.Point(319, 216);
        this.buttonCancle.Name = "buttonCancle";
        this.buttonCancle.Size = new System.Drawing.Size(83, 23);
        this.buttonCancle.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
        this.buttonCancle.TabIndex = 18;
        this.buttonCancle.Text = "Cancel";
        this.buttonCancle.Click += new System.EventHandler(this.OnClickCancel);
        // 
        // checkVarDim
        // 
        this.checkVarDim.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.checkVarDim.Location = new System.Drawing.Point(225, 125);
        this.checkVarDim.Name = "checkVarDim";
        this.checkVarDim.Size = new System.Drawing.Size(108, 23);
        this.checkVarDim.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
        this.checkVarDim.TabIndex = 19;
        this.checkVarDim.Text = "checkBoxX2";
        this.checkVarDim.CheckValueChanged += new System.EventHandler(this.OnClickUpdateSample);
        // 
        // checkShowTool
        // 
        this.checkShowTool.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.checkShowTool.Location = new System.Drawing.Point(225, 56);
        this.checkShowTool.Name = "checkShowTool";
        this.checkShowTool.Size = new System.Drawing.Size(126, 29);
        this.checkShowTool.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
        this.checkShowTool.TabIndex = 20;
        this.checkShowTool.Text = "checkBoxX3";
        this.checkShowTool.CheckValueChanged += new System.EventHandler(this.OnClickUpdateSample);
        // 
        // checkClearBefore
        // 
        this.checkClearBefore.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.checkClearBefore.Checked = true;
        this.checkClearBefore.CheckState = System.Windows.Forms.CheckState.Checked;
        this.checkClearBefore.CheckValue = "Y";
        this.checkClearBefore.Location = new System.Drawing.Point(225, 148);
        this.checkClearBefore.Name = "checkClearBefore";
        this.checkClearBefore.Size = new System.Drawing.Size(126, 23);
        this.checkClearBefore.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
        this.checkClearBefore.TabIndex = 21;
        this.checkClearBefore.Text = "checkClearBefore";
        this.checkClearBefore.CheckValueChanged += new System.EventHandler(this.OnClickUpdateSample);
        // 
        // editResult
        // 
        this.editResult.BackColor = System.Drawing.Color.White;
        this.editResult.Border.Class = "TextBoxBorder";
        this.editResult.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.editResult.DisabledBackColor = System.Drawing.Color.White;
        this.editResult.ForeColor = System.Drawing.Color.Black;
        this.editResult.Location = new System.Drawing.Point(369, 35);
        this.editResult.Multiline = true;
        this.editResult.Name = "editResult";
        this.editResult.Size = new System.Drawing.Size(247, 144);
        this.editResult.TabIndex = 22;
        // 
        // labelX6
        // 
        this.labelX6.AutoSize = true;
        this.labelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.labelX6.Location = new System.Drawing.Point(369, 14);
        this.labelX6.Name = "labelX6";
        this.labelX6.Size = new System.Drawing.Size(103, 15);
        this.labelX6.TabIndex = 23;
        this.labelX6.Text = "labelX6";
        // 
        // checkAutObj
        // 
        this.checkAutObj.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.checkAutObj.Location = new System.Drawing.Point(237, 87);
        this.checkAutObj.Name = "checkAutObj";
        this.checkAutObj.Size = new System.Drawing.Size(126, 26);
        this.checkAutObj.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
        this.checkAutObj.TabIndex = 24;
        this.checkAutObj.Text = "checkBoxX4";
        this.checkAutObj.CheckValueChanged += new System.EventHandler(this.OnClickUpdateSample);
        // 
        // OptionsForm2
        // 
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.ClientSize = new System.Drawing.Size(641, 254);
        this.Controls.Add(this.checkAutObj);
        this.Controls.Add(this.labelX6);
        this.Controls.Add(this.editResult);
        this.Controls.Add(this.checkClearBefore);
        this.Controls.Add(this.checkShowTool);
        this.Controls.Add(this.checkVarDim);
        this.Controls.Add(this.buttonCancle);
        this.Controls.Add(this.buttonOk);
        this.Controls.Add(this.checkBoxX1);
        this.Controls.Add(this.editRadius);
        this.Controls.Add(this.textBoxX3);
        this.Controls.Add(this.textBoxX4);
        this.Controls.Add(this.editScale);
        this.Controls.Add(this.editRadiusStart);
        this.Controls.Add(this.labelX5);
        this.Controls.Add(this.labelX4);
        this.Controls.Add(this.labelX3);
        this.Controls.Add(this.labelX2);
        this.Controls.Add(this.labelX1);
        this.Controls.Add(this.RadioFile);
        this.Controls.Add(this.RadioProgram);
        this.DoubleBuffered = true;
        this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
        this.HelpButton = true;
        this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
        this.KeyPreview = true;
        this.MaximizeBox = false;
        this.MinimizeBox = false;
        this.Name = "NcOptionsForm";
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
        this.Text = "NcOptionsForm";
        this.HelpButtonClicked += new System.ComponentModel.CancelEventHandler(this.EditOptions);
        this.Load += new System.EventHandler(this.InitFormData);
        this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.KeyHelp);
        this.ResumeLayout(false);
        this.PerformLayout();

	}

	

	#endregion

}
