/*
 * Delivery channels for an invitation. EmailAndSMS (3) equals SMS (1) OR Email (2).
 */
namespace VALSATRA.SeldeTec.ApiClient.Models
{
    public enum InvitationType
    {
        None = 0,
        SMS = 1,
        Email = 2,
        EmailAndSMS = 3
    }
}
