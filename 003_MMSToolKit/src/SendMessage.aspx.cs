/*
 * Builds and sends one MMS message from a web form, with country, provider and device choices all
 * taken from the local toolkit installation. Each request creates fresh toolkit objects and
 * refills the country list from subfolders of the install directory. The posted country and
 * provider selections are then restored, and the provider list is refilled from that country's
 * files. On the first visit, the device list is filled from the connection. btnSend_Click
 * assembles a single slide holding text and an image, then sets the device and PIN, loads the
 * provider's .mm1 config, connects and sends; each step after the first runs only while
 * objConnection.LastError is zero.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.IO;

namespace MMSToolKit
{
	/// <summary>
	/// Summary description for WebForm1.
	/// </summary>
	public class WebForm1 : System.Web.UI.Page
	{
        protected System.Web.UI.WebControls.Image Image1;
        protected System.Web.UI.WebControls.Image Image2;
        protected System.Web.UI.WebControls.Image Image3;
        protected System.Web.UI.WebControls.Image Image4;
        protected System.Web.UI.WebControls.Label lblImg1;
        protected System.Web.UI.WebControls.Label lblImg2;
        protected System.Web.UI.WebControls.Label lblImg3;
        protected System.Web.UI.WebControls.Label lblImg4;
        protected System.Web.UI.WebControls.TextBox TextBox2;
        protected System.Web.UI.WebControls.TextBox txtFrom;
        protected System.Web.UI.WebControls.TextBox txtSubject;
        protected System.Web.UI.WebControls.TextBox txtTo;
        protected System.Web.UI.WebControls.TextBox txtResults;
        protected System.Web.UI.WebControls.TextBox txtPin;
        protected System.Web.UI.WebControls.Label lblFrom;
        protected System.Web.UI.WebControls.Label lblTo;
        protected System.Web.UI.WebControls.DropDownList cbCountries;
        protected System.Web.UI.WebControls.DropDownList cbDevice;
        protected System.Web.UI.WebControls.DropDownList cbImage;
        protected System.Web.UI.WebControls.Button btnSend;
        protected System.Web.UI.WebControls.DropDownList cbProviders;
        protected System.Web.UI.WebControls.TextBox txtMessage;
        protected System.Web.UI.WebControls.Table Table1;
        /// <summary>
        /// Recreated in Page_Load on every request, so no message or connection state carries over
        /// between postbacks.
        /// </summary>
        public AMmsCtrl.MM1Connection objConnection;
        public AMmsCtrl.MMSMessage objMessage;
        public AMmsCtrl.MMSSlide objSlide;
        public AMmsCtrl.MMSConstants objConstants;

		private void Page_Load(object sender, System.EventArgs e)
		{   
			objConnection = new AMmsCtrl.MM1ConnectionClass();
			objMessage = new AMmsCtrl.MMSMessageClass();
			objSlide = new AMmsCtrl.MMSSlideClass();
			objConstants = new AMmsCtrl.MMSConstantsClass();
			
			// Rebuilding the countries clears their selection, so cbCountries_Change is called
			// directly with nulls to reselect the posted country and list its providers. It must
			// follow listDirectory because it looks up items in the refilled list.
			listDirectory();
			cbCountries_Change(null, null);

			// On a postback the device list comes back from view state, with the posted device selected.
			if ( !IsPostBack )
			{
				cbDevice.Items.Clear();
				// When there are no devices, the placeholder text becomes the only item, and so
				// the value btnSend_Click assigns to Device.
				int nDeviceCount = objConnection.GetDeviceCount();
				if ( nDeviceCount == 0)
					cbDevice.Items.Insert(0, "No devices installed...");

				for ( int i = 0; i < nDeviceCount; i++ )
					cbDevice.Items.Insert(i, objConnection.GetDevice(i));
			}
		}

		private void cbCountries_Change(object sender, System.EventArgs e)
		{		
			string strCountry;
			// Raw posted values are read instead of control state because the lists were just
			// rebuilt. On a first visit both are null, so no providers are listed.
			strCountry = Request["cbCountries"];
			if ( strCountry != null )
			{
				cbCountries.Items.FindByValue(strCountry).Selected = true;
				listProviders();
			}

			string strProvider;
			strProvider = Request["cbProviders"];
			if ( strProvider != null )
			{
				if (cbProviders.Items.FindByValue(strProvider) != null)
					cbProviders.Items.FindByValue(strProvider).Selected = true;
			}
		}
		
		/// <summary>
		/// Reads the install root through the WSH registry reader and appends Mmsc\Mm1; a root of
		/// C:\Kit gives C:\Kit\Mmsc\Mm1. The registry is read again on every call.
		/// </summary>
		private string installdir()
		{	
			string RegMMSaccessposition = "HKEY_LOCAL_MACHINE\\SOFTWARE\\BradeNor\\MMS Toolkit\\InstallRoot";

			IWshRuntimeLibrary.WshShell oWS = new IWshRuntimeLibrary.WshShellClass();
			return oWS.RegRead(RegMMSaccessposition).ToString() + "\\Mmsc\\Mm1";
		} 

		private void listDirectory()
		{
			// Each country name is a subfolder path with the install directory and separators
			// stripped; C:\Kit\Mmsc\Mm1\Norway becomes Norway. Names keep the order GetDirectories
			// returns.
			int cntDir = System.IO.Directory.GetDirectories(installdir()).Length;
			object[] sDir;

			int i = 0;
		
			sDir = System.IO.Directory.GetDirectories(installdir());
		
			cbCountries.Items.Clear();
		
			for (i = 0; i < cntDir; i++) 
			{
				string tmp = sDir[i].ToString();
				tmp = tmp.Replace(installdir(), "");
				tmp = tmp.Replace("\\", "");
				tmp = tmp.Replace("/", "");

				cbCountries.Items.Insert(i, tmp);
			}		
		} 
        
		/// <summary>
		/// Each provider name is a file path in the selected country's folder with the folder,
		/// separators and ".mm1" removed; ...\Norway\Telco.mm1 becomes Telco. btnSend_Click appends
		/// .mm1 again to rebuild the path.
		/// </summary>
		private void listProviders()
		{
			object[] arrFiles;

			string strCountry = installdir() + "\\" + cbCountries.SelectedItem.Value;
			int nFileCount = System.IO.Directory.GetFiles(strCountry).Length;
			
			int i = 0;

			arrFiles = System.IO.Directory.GetFiles(strCountry);

			cbProviders.Items.Clear();

			for (i = 0; i < nFileCount; i++) 
			{
				string tmp = arrFiles[i].ToString();
				tmp = tmp.Replace(strCountry, "");
				tmp = tmp.Replace("\\", "");
				tmp = tmp.Replace("/", "");
				tmp = tmp.Replace(".mm1", "");
			
				cbProviders.Items.Insert(i, tmp);
			}
		}

		#region Web Form Designer generated code
		/// <summary>
		/// The handlers are wired here, before Load, so Page_Load always runs ahead of Click and
		/// SelectedIndexChanged. On a country change, cbCountries_Change therefore runs twice.
		/// </summary>
		override protected void OnInit(EventArgs e)
		{			
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{   
			this.btnSend.Click += new System.EventHandler(this.btnSend_Click);
			this.Load += new System.EventHandler(this.Page_Load);
			this.cbCountries.SelectedIndexChanged += new System.EventHandler(this.cbCountries_Change);
		}
		#endregion

		/// <summary>
		/// Formats the last error as "code : description".
		/// </summary>
		private string ErrorMessage() {
			string strTmp = objConnection.LastError.ToString(); 	
			strTmp += " : ";
			strTmp += objConnection.GetErrorDescription(objConnection.LastError);
					
			return strTmp;
		}

        private void btnSend_Click(object sender, System.EventArgs e)
        {
            objMessage.Clear();

            // Subject and body are read from posted form values, while sender and recipient come
            // from the TextBox controls.
            if ( Request["txtSubject"] != "" )
                objMessage.Subject = Request["txtSubject"];
                                                                                                                             
            if ( txtFrom.Text != "" )
                objMessage.From = txtFrom.Text;   
 
            if ( txtTo.Text != "" )
                objMessage.AddTo(txtTo.Text);

            if ( objConnection.LastError == 0 )
            {
                objSlide.Clear();
                objSlide.Duration = 10;
                
                if ( Request["txtMessage"] != "" )
                    objSlide.AddText(Request["txtMessage"]);
            }

            if ( objConnection.LastError == 0 )
            {
                string sImage;
                // A selected value of 2 gives img2.gif, which Server.MapPath resolves against the
                // page's folder.
                sImage = "img" + cbImage.SelectedItem.Value + ".gif";

                string sFile = Server.MapPath(sImage);
                object oAttachmentType = null;

                objSlide.AddAttachment(sFile, ref oAttachmentType);
            }   
 
            if ( objConnection.LastError == 0 )
            {
                // The slide and the message are assigned to object locals because the interop
                // methods take them as ref object.
                object oSlide = objSlide;
                objMessage.AddSlide(ref oSlide);
                oSlide = null;
            }        

            if ( objConnection.LastError == 0 )
            {
                // The device and PIN are set before the provider config is loaded and the
                // connection opened.
                objConnection.Device = cbDevice.SelectedItem.Value;
                objConnection.EnterPIN(txtPin.Text);
            }

            if ( objConnection.LastError == 0 )
            {
                string sFile = installdir();

                // The path is rebuilt from the posted country and the selected provider, for
                // example C:\Kit\Mmsc\Mm1\Norway\Telco.mm1.
                sFile = sFile + "\\" + Request["cbCountries"];
                sFile = sFile + "\\" + cbProviders.SelectedItem.Value;
                sFile += ".mm1";
                
                objConnection.LoadConfig(sFile);
                objConnection.Connect();
            }
                           
            if ( objConnection.LastError == 0 )
            {
                object oMessage = objMessage;
                objConnection.Send(ref oMessage);
                oMessage = null;
            }        

            // The code and description are shown whether or not sending succeeded, including code
            // 0. Disconnect and Clear run however far the chain got.
            txtResults.Text = ErrorMessage();
            objConnection.Disconnect();        
            objConnection.Clear();
        }
	}
}
