/*
 * Polls a web service for news, keeps items whose title passes a text check and whose expiry is
 * today or later, reports the count through the Message event and shows each kept item as a popup
 * form. doJob drives the flow. get_News fetches and filters the items. Each item is then shown
 * only when no popup has been recorded yet, or when okToShow finds a recorded one older than two
 * minutes. Every shown popup is recorded as an Istanza with its start time in the windows list,
 * which okToShow reads on later calls.
 */
namespace DALVOTEC.DORSAZA.Notifier {
    
    internal class Business {
        
        /// <summary>
        /// Text check applied to each news title in get_News; an item is kept only when Text
        /// returns true.
        /// </summary>
        private DALVOTEC.Business.DataBase.Utilities.Formatter.Contains contains;
        
        /// <summary>
        /// Popups shown so far with their start times; entries are only ever added, so okToShow
        /// also sees popups from earlier doJob calls.
        /// </summary>
        private global::System.Collections.Generic.List<global::DALVOTEC.DORSAZA.Notifier.Business.Istanza> windows;
        
        private MessageEventHandler MessageEvent;
        
        public Business() {
            this.contains = new DALVOTEC.Business.DataBase.Utilities.Formatter.Contains();
            this.windows = new global::System.Collections.Generic.List<global::DALVOTEC.DORSAZA.Notifier.Business.Istanza>();
        }
        
        /// <summary>
        /// Add and remove are synchronized on the instance, so two threads rebuilding the delegate
        /// chain at once don't lose each other's handler.
        /// </summary>
        public event MessageEventHandler Message {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add {
                this.MessageEvent = ((MessageEventHandler)(global::System.Delegate.Combine(this.MessageEvent, value)));
            }
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove {
                this.MessageEvent = ((MessageEventHandler)(global::System.Delegate.Remove(this.MessageEvent, value)));
            }
        }
        
        public void doJob() {
            global::System.Collections.Generic.List<global::DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos> newsList = default(global::System.Collections.Generic.List<global::DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos>);
            try {
                newsList = this.get_News();
                if ((newsList.Count == 0)) {
                    // Copying the delegate first means an unsubscribe on another thread between
                    // the null check and the call can't leave a null to invoke.
                    MessageEventHandler evt = this.MessageEvent;
                    if ((evt != null)) {
                        evt("Nessuna news disponibile al momento");
                    }
                }
                else {
                    MessageEventHandler evt = this.MessageEvent;
                    if ((evt != null)) {
                        evt(("Trovate " 
                                    + (Microsoft.VisualBasic.CompilerServices.Conversions.ToString(newsList.Count) + "news")));
                    }
                }
                // Example: with an empty list and three new items, the first is shown; the second
                // and third then face one popup started just now, so okToShow returns false and
                // they are skipped. If an entry over two minutes old is already present, every
                // item passes.
                foreach (global::DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos news in newsList) {
                    if (((this.windows.Count == 0) 
                                || this.okToShow())) {
                        global::DALVOTEC.DORSAZA.Notifier.Form_Notification notificationForm = new global::DALVOTEC.DORSAZA.Notifier.Form_Notification();
                        notificationForm.ShowPopUp(news);
                        global::DALVOTEC.DORSAZA.Notifier.Business.Istanza w = new global::DALVOTEC.DORSAZA.Notifier.Business.Istanza();
                        w.StartedAt = Microsoft.VisualBasic.DateAndTime.Now;
                        w.Window = notificationForm;
                        this.windows.Add(w);
                    }
                }
            }
            catch (global::System.Exception ex) {
                // The exception is recorded in the Visual Basic project error state and then
                // rethrown to the caller.
                Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);
                throw ex;
            }
        }
        
        /// <summary>
        /// Returns true as soon as any recorded popup is more than two minutes old by DateDiff's
        /// minute count, and false for an empty list: started 3 minutes ago gives 3 &gt; 2, true; 2
        /// minutes ago gives false.
        /// </summary>
        private bool okToShow() {
            bool retValue = default(bool);
            foreach (Istanza w in this.windows) {
                if ((Microsoft.VisualBasic.DateAndTime.DateDiff(Microsoft.VisualBasic.DateInterval.Minute, w.StartedAt, Microsoft.VisualBasic.DateAndTime.Now, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1) 
                            > 2)) {
                    retValue = true;
                    break;
                }
            }
            return retValue;
        }
        
        /// <summary>
        /// Any exception while fetching or filtering is swallowed, so the caller gets the items
        /// collected up to that point, possibly an empty list, but never null.
        /// </summary>
        private global::System.Collections.Generic.List<global::DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos> get_News() {
            global::System.Collections.Generic.List<global::DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos> retValue = new global::System.Collections.Generic.List<global::DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos>();
            try {
                global::DALVOTEC.DORSAZA.SDK.Net.Web ws = new global::DALVOTEC.DORSAZA.SDK.Net.Web();
                global::System.Collections.Generic.List<global::DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos> allNews = ws.Get_News();
                foreach (global::DALVOTEC.Web.Sito.BusinessLayer.Structures.Software.Infos n in allNews) {
                    if ((this.contains.Text(n.Titolo) 
                                && (global::System.DateTime.Compare(n.Scadenza, Microsoft.VisualBasic.DateAndTime.Today) >= 0))) {
                        retValue.Add(n);
                    }
                }
            }
            catch (global::System.Exception ex) {
                Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);
                Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }
            return retValue;
        }
        
        public class Istanza {
            
            private DALVOTEC.Business.DataBase.Utilities.Formatter.Constants constants;
            
            private global::DALVOTEC.DORSAZA.Notifier.Form_Notification _Window;
            
            private global::System.DateTime _StartedAt;
            
            public Istanza() {
                this.constants = new DALVOTEC.Business.DataBase.Utilities.Formatter.Constants(DALVOTEC.Business.DataBase.Objects.Enums.SqlSyntax.SQL2000);
                this._Window = null;
                // Start time from constants.NullDate; doJob overwrites it with the current time
                // right after construction.
                this._StartedAt = this.constants.NullDate(true);
            }
            
            public global::DALVOTEC.DORSAZA.Notifier.Form_Notification Window {
                get {
                    return this._Window;
                }
                set {
                    this._Window = value;
                }
            }
            
            public global::System.DateTime StartedAt {
                get {
                    return this._StartedAt;
                }
                set {
                    this._StartedAt = value;
                }
            }
        }
        
        public delegate void MessageEventHandler(string value);
    }
}
