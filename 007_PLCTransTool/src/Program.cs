/*
 * Entry point: it takes an optional language argument, runs the main form, and reports any
 * exception that ends it in a message box. It also owns the single EnvironmentInfo that the form
 * reads during use and saves when it closes.
 */
using System;
using System.Runtime.ExceptionServices;
using System.Threading;
using System.Windows.Forms;
using PLCTransTool.Properties;

namespace PLCTransTool
{
    static class Program
    {
        /// <summary>
        /// Created when the class is first used, so Main can set its language before the form
        /// loads.
        /// </summary>
        private static EnvironmentInfo environment = new EnvironmentInfo();
        /// <summary>
        /// アプリケーションのメイン エントリ ポイントです。
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            // 言語変更のために再起動する場合
            if (0 < args.Length && (args[0] == EnvironmentInfo.LANGUAGE_JA || args[0] == EnvironmentInfo.LANGUAGE_EN))
            {
                // Only the two known language codes are accepted; any other first argument is
                // ignored and the default stays.
                environment.Language = args[0];
            }

            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            // Mono hands an exception of a form's event (its Load among them) to ThreadException
            // rather than out of Application.Run: it is thrown on, so the catches below report it.
            Application.ThreadException += delegate(object sender, ThreadExceptionEventArgs e)
            {
                // ExceptionDispatchInfo keeps the original stack trace, so the report below points
                // to where the error happened.
                ExceptionDispatchInfo.Capture(e.Exception).Throw();
            };
            try
            {
                Application.Run(new MainForm());
            }
            catch (PLCTransToolException e)
            {
                // Errors of the tool's own type show only their message; any other exception also
                // shows its type and stack trace.
                string msg = Resources.MSG_FatalError + System.Environment.NewLine
                    + System.Environment.NewLine + "Message : " + e.Message;
                MessageBox.Show(msg, Resources.TEXT_ApplicationTiltle);
            }
            catch (Exception e)
            {
                string msg = Resources.MSG_FatalError + System.Environment.NewLine +
                    System.Environment.NewLine + "ExceptionType : " + e.GetType().FullName
                    + System.Environment.NewLine + "ExceptionMessage : " + e.Message +
                    System.Environment.NewLine + "Stacktrace : " + e.StackTrace;
                MessageBox.Show(msg, Resources.TEXT_ApplicationTiltle);
            }
        }

        /// <summary>アプリケーションの環境値</summary>
        /// <value>インスタンス</value>
        public static EnvironmentInfo Environment
        {
            get { return environment; }
        }

        /// <summary>アプリケーションの環境値を保存</summary>
        public static void SaveEnvironment()
        {
            // Writes the shared instance through its SaveToReg method; MainForm calls this on
            // every close that is not cancelled.
            environment.SaveToReg();
        }
    }
}
