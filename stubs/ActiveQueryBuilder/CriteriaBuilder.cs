// Stand-in for the outside library ActiveDatabaseSoftware.ActiveQueryBuilder: CriteriaBuilder, which the program
// only declares (isSQLBuilder.criteriaB) and never creates or calls.
using System.Windows.Forms;

namespace ActiveDatabaseSoftware.ActiveQueryBuilder.CriteriaBuilder
{
    public class CriteriaBuilder : UserControl { }
}
