/*
 * Shows a window with first and last name boxes and an OK button; pressing OK, or Enter since OK
 * is the accept button, flags each empty box with a blinking error icon through the error provider
 * and clears the icon once the box has text.
 */
using System;
using System.Drawing;
using System.Windows.Forms;


namespace ErrorProviderDemo
{
public class DemoClient: Form
   {
   private ErrorProvider m_ErrorProvider;
   private TextBox       m_FirstNameTextBox;
   private Label         m_FirstNameLabel;
   private TextBox       m_LastNameTextBox;
   private Label         m_LastNameLabel;
   private Button        m_OKButton;


   public DemoClient()
      {
      InitializeComponent();
      }
   void InitializeComponent()
      {
	   this.m_FirstNameTextBox = new System.Windows.Forms.TextBox();
	   this.m_FirstNameLabel = new System.Windows.Forms.Label();
	   this.m_OKButton = new System.Windows.Forms.Button();
	   this.m_ErrorProvider = new System.Windows.Forms.ErrorProvider();
	   this.m_LastNameTextBox = new System.Windows.Forms.TextBox();
	   this.m_LastNameLabel = new System.Windows.Forms.Label();
	   
	   this.SuspendLayout();
	   
	   // 
	   // FirstNameTextBox
	   //
	   this.m_FirstNameTextBox.Location = new System.Drawing.Point(16, 40);
	   this.m_FirstNameTextBox.Name = "m_FirstNameTextBox";
	   this.m_FirstNameTextBox.TabIndex = 0;
	   this.m_FirstNameTextBox.Text = "Dana";
	   
	   // 
	   // m_FirstNameLabel
	   // 
	   this.m_FirstNameLabel.Location = new System.Drawing.Point(16, 16);
	   this.m_FirstNameLabel.Name = "m_FirstNameLabel";
	   this.m_FirstNameLabel.TabIndex = 1;
	   this.m_FirstNameLabel.Text = "First Name:";
	   
	   // 
	   // m_OKButton
	   // 
	   this.m_OKButton.Location = new System.Drawing.Point(208, 40);
	   this.m_OKButton.Name = "m_OKButton";
	   this.m_OKButton.TabIndex = 2;
	   this.m_OKButton.Text = "OK";
      this.m_OKButton.Click += new EventHandler(OnOK);

      //
      // m_ErrorProvider
      //
      m_ErrorProvider.BlinkStyle = ErrorBlinkStyle.AlwaysBlink;
      m_ErrorProvider.DataMember = null;


	   // 
	   // m_LastNameTextBox
	   // 
	   this.m_LastNameTextBox.Location = new System.Drawing.Point(16, 96);
	   this.m_LastNameTextBox.Name = "m_LastNameTextBox";
	   this.m_LastNameTextBox.TabIndex = 0;
	   this.m_LastNameTextBox.Text = "";
	   
	   // 
	   // m_LastNameLabel
	   // 
	   this.m_LastNameLabel.Location = new System.Drawing.Point(16, 72);
	   this.m_LastNameLabel.Name = "m_LastNameLabel";
	   this.m_LastNameLabel.TabIndex = 1;
	   this.m_LastNameLabel.Text = "Last Name:";
      // 
	   // DemoClient
      // 
      AcceptButton = m_OKButton;
	   this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
	   this.ClientSize = new System.Drawing.Size(312, 181);
	   this.Controls.AddRange(new System.Windows.Forms.Control[] {
		                         this.m_OKButton,
		                         this.m_FirstNameLabel,
		                         this.m_FirstNameTextBox,
		                         this.m_LastNameTextBox,
		                         this.m_LastNameLabel});
	   this.Name = "DemoClient";
	   this.Text = "Error Provider Demo";
	   this.ResumeLayout(false);
      }
   [STAThread]
   static void Main()
      {
      Application.Run(new DemoClient());
      }
   void OnOK(Object sender,EventArgs e)
      {
      // Each box is checked separately, so both can show an error at once; only an exactly empty
      // string counts, so spaces pass.
      if(m_FirstNameTextBox.Text == "")
         {
         m_ErrorProvider.SetError(m_FirstNameTextBox,"Please enter first name");
         }
      else
         {
         // An empty message removes any icon set by an earlier click.
         m_ErrorProvider.SetError(m_FirstNameTextBox,"");
         }
      if(m_LastNameTextBox.Text == "")
         {
         m_ErrorProvider.SetError(m_LastNameTextBox,"Please enter last name");
         }
      else
         {
         m_ErrorProvider.SetError(m_LastNameTextBox,"");
         }
      }
   }
}
