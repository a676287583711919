/*
 * Names license failure categories, numbered from None at zero upward.
 */
using System.Windows.Forms;
using DongleIF;

namespace CYDEVIK
{
    enum LicenseError
    {
        None = 0,
        NotFound,
        NotMatched,
        FileReadError
    }
}
