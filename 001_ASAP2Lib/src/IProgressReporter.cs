/*
 * Defines a callback for reporting step-by-step progress of named operations.
 */
using ASAP2Lib;

namespace ASAP2Lib
{
        public interface IProgressReporter
        {
            void ReportProgress(string op_name, int tot_step, int step_num, object status );
        }


}
