/*
 * Delegate signatures for passing progress values or status text to a caller.
 */
namespace SMWBM.Common
{
    public class Callbacks
    {
        public delegate bool UpdateProgressBarFunc(float Value1, float Value2);
        public delegate bool UpdateProgressInfoFunc(string strInfo);
        public delegate bool UpdateTaskBarFunc(string strTask);
    }
}
