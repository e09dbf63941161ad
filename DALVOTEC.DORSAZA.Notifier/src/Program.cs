// Start of the notifier (the program had none): looks for the news at once and again every 3
// minutes, since Business shows a new pop-up only when the last ones are over 2 minutes old, and
// keeps the message loop running for the pop-ups.
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("DORSAZA.Tests")]

namespace DALVOTEC.DORSAZA.Notifier {

    internal static class Program {

        [System.STAThread]
        private static void Main() {
            Business business = new Business();
            business.Message += System.Console.WriteLine;
            System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 180000 };
            timer.Tick += (sender, e) => business.doJob();
            business.doJob();
            timer.Start();
            System.Windows.Forms.Application.Run();
        }
    }
}
