/*
 * Windows Forms form that hosts a PopupNotifier and uses it to show one news item. ShowPopUp keeps
 * the item, copies its title and content into the notifier and pops it up. The PopupNotifier1
 * setter wires the notifier's Click and Close events to this form, so the assignment in
 * InitializeComponent is what connects a click to opening the item's link.
 */
namespace DALVOTEC.DORSAZA.Notifier {
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.Diagnostics;
    using System.Drawing;
    using System.Windows.Forms;
    
    
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGeneratedAttribute()]
    public class Form_Notification : System.Windows.Forms.Form {
        
        private System.ComponentModel.IContainer components;
        
        [global::System.Runtime.CompilerServices.AccessedThroughPropertyAttribute("PopupNotifier1")]
        private DALVOTEC.DORSAZA.Notifier.PopUp.PopupNotifier _PopupNotifier1;
        
        private DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos _localNews;
        
        /// <summary>
        /// Load is subscribed before InitializeComponent runs, and LocalNews starts as an empty
        /// item, so a click before ShowPopUp still has an object to read.
        /// </summary>
        public Form_Notification() {
            this.Load += new System.EventHandler(this.Form_Notification_Load);
            this._localNews = new DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos();
            this.InitializeComponent();
        }
        
        /// <summary>
        /// The components container is disposed only when disposing is true; base.Dispose sits in
        /// finally so it runs even if that call throws.
        /// </summary>
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        protected override void Dispose(bool disposing) {
            try {
                if ((disposing && (this.components != null))) {
                    this.components.Dispose();
                }
            }
            finally {
                base.Dispose(disposing);
            }
        }
        
        [global::System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DALVOTEC.DORSAZA.Notifier.Form_Notification));
            this.PopupNotifier1 = new DALVOTEC.DORSAZA.Notifier.PopUp.PopupNotifier();
            this.SuspendLayout();
            // 
            // PopupNotifier1
            // 
            this.PopupNotifier1.ContentFont = new System.Drawing.Font("Tahoma", 8F);
            this.PopupNotifier1.ContentText = null;
            this.PopupNotifier1.Image = null;
            this.PopupNotifier1.ImagePosition = new System.Drawing.Point(12, 21);
            this.PopupNotifier1.ImageSize = new System.Drawing.Size(32, 32);
            this.PopupNotifier1.OptionsMenu = null;
            this.PopupNotifier1.Size = new System.Drawing.Size(400, 100);
            this.PopupNotifier1.TextPadding = new System.Windows.Forms.Padding(0);
            this.PopupNotifier1.TitleFont = new System.Drawing.Font("Segoe UI", 9F);
            this.PopupNotifier1.TitleText = null;
            // 
            // Form_Notification
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(343, 87);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "Form_Notification";
            this.Text = "Form1";
            this.ResumeLayout(false);
        }
        
        internal virtual DALVOTEC.DORSAZA.Notifier.PopUp.PopupNotifier PopupNotifier1 {
            get {
                return this._PopupNotifier1;
            }
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set {
                // Fresh delegates are built on each set; removing them still detaches the earlier
                // handlers because delegates compare equal by target and method.
                DALVOTEC.DORSAZA.Notifier.PopUp.PopupNotifier.ClickEventHandler __ClickEventHandler = new DALVOTEC.DORSAZA.Notifier.PopUp.PopupNotifier.ClickEventHandler(this.PopupNotifier1_Click);
                DALVOTEC.DORSAZA.Notifier.PopUp.PopupNotifier.CloseEventHandler __CloseEventHandler = new DALVOTEC.DORSAZA.Notifier.PopUp.PopupNotifier.CloseEventHandler(this.PopupNotifier1_Close);
                // Handlers move from the old notifier to the new one, so replacing the notifier
                // never leaves the form listening to both.
                if ((this._PopupNotifier1 != null)) {
                    this._PopupNotifier1.Click -= __ClickEventHandler;
                    this._PopupNotifier1.Close -= __CloseEventHandler;
                }
                this._PopupNotifier1 = value;
                if ((this._PopupNotifier1 != null)) {
                    this._PopupNotifier1.Click += __ClickEventHandler;
                    this._PopupNotifier1.Close += __CloseEventHandler;
                }
            }
        }
        
        private void Form_Notification_Load(object sender, System.EventArgs e) {
            System.Windows.Forms.Application.EnableVisualStyles();
            System.Windows.Forms.Application.DoEvents();
        }
        
        public DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos LocalNews {
            get {
                return this._localNews;
            }
            set {
                this._localNews = value;
            }
        }
        
        /// <summary>
        /// Expects a non-null news; its Titolo and Contenuto become the popup's title and body, and
        /// it is kept so a later click can read its Link.
        /// </summary>
        public void ShowPopUp(DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos news) {
            this.LocalNews = news;
            this.PopupNotifier1.TitleText = news.Titolo;
            this.PopupNotifier1.ContentText = news.Contenuto;
            this.PopupNotifier1.Popup();
        }
        
        private void PopupNotifier1_Click() {
            try {
                System.Uri linkUri = null;
                // Only an absolute http or https address is opened; a relative, malformed or null
                // link, or another scheme such as file, does nothing.
                if ((System.Uri.TryCreate(this.LocalNews.Link, System.UriKind.Absolute, out linkUri) 
                            && ((linkUri.Scheme == System.Uri.UriSchemeHttp) 
                            || (linkUri.Scheme == System.Uri.UriSchemeHttps)))) {
                    // Mono on Linux does not shell-execute a web address: the desktop's opener gets it there.
                    if (System.Environment.OSVersion.Platform == System.PlatformID.Unix) System.Diagnostics.Process.Start("xdg-open", "\"" + linkUri.AbsoluteUri + "\"");
                    else System.Diagnostics.Process.Start(linkUri.AbsoluteUri);
                }
            }
            catch (System.Exception ex) {
                // Any failure to start the opener is swallowed after being recorded and cleared in
                // the Visual Basic project error state.
                Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);
                Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }
        }
        
        private void PopupNotifier1_Close() {
        }
    }
}
