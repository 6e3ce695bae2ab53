/* Stand-in for the Windows user32.dll entry point GetInputState, which 008_Chart declares
   (frmChart.vb, frmChartsExe.vb: Declare Function GetInputState Lib "user32") and calls while it
   groups and draws bars. Mono finds libuser32.so beside the exe. It reports no pending input, so
   the callers skip their Application.DoEvents. Built by 008_Chart/src/Chart.vbproj with gcc. */
int GetInputState(void)
{
    return 0;
}
