/*
 * Static helpers that compare doubles within a tolerance and run a shell command through cmd.exe,
 * returning its exit code.
 */
using System;
using System.Diagnostics;

namespace EC3Lib
{
    /// <summary>
    /// 工具類別。
    /// </summary>
    public class Tools
    {
        /// <summary>
        /// 判斷兩浮點數是否相等。
        /// </summary>
        /// <param name="val1">浮點數一。</param>
        /// <param name="val2">浮點數二。</param>
        /// <param name="tol">容許誤差值。</param>
        /// <returns>相等返回true不相等返回false。</returns>
        public static bool Equal(double val1, double val2, double tol)
        {
            // The bound is inclusive, so 2.0 and 2.5 with tol 0.5 count as equal; a negative tol
            // makes every comparison false.
            return Math.Abs(val1 - val2) <= tol;
        }

        /// <summary>
        /// 判斷是浮點數是否為0.
        /// </summary>
        /// <param name="val1">浮點數。</param>
        /// <param name="tol">容許誤差值。</param>
        /// <returns>為0返回true，不為0返回false。</returns>
        public static bool IsZero(double val1, double tol)
        {
            return Math.Abs(val1 - 0.0) <= tol;
        }


        /// <summary>
        /// 執行命令行程序。
        /// </summary>
        /// <param name="Command">命令文本。</param>
        /// <returns>程序的退出碼。</returns>
        public static int ExecuteCommand(string Command)
        {
            int ExitCode;

            // The command runs through cmd.exe /C with no visible window, and the call blocks
            // until the command exits, so a command that never ends holds the caller indefinitely.
            ProcessStartInfo ProcessInfo = new ProcessStartInfo("cmd.exe", "/C " + Command);
            ProcessInfo.CreateNoWindow = true;
            ProcessInfo.UseShellExecute = false;

            Process Process = Process.Start(ProcessInfo);
            Process.WaitForExit();

            ExitCode = Process.ExitCode;
            Process.Close();

            return ExitCode;
        }
    }
}
