using System.Windows.Forms;
using System.Resources;
using LogOM.BE;
using LogOM.Common;
using LogOM.Resources;
using LogOM.Storage;
using LogOM.BL;

namespace DataGridViewCustom
{
    public enum DataGridVisualizationMethod
    {
        /// <summary>
        /// Shows rows taken from the log.
        /// </summary>
        UseLog,
        /// <summary>
        /// Shows rows found by the query parameters.
        /// </summary>
        UseQueryParameters,
        // Other names callers use for the same values.
        UseLogs = UseLog, InHost = UseQueryParameters, Standard = UseQueryParameters
    }
}
