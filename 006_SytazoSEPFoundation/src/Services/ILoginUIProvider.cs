/*
 * The dialog Login uses; the tests show that a second Login, once logged in, doesn't show it
 * again.
 */
namespace Sytazo.SEP.Foundation.Services
{
    /// <summary>
    /// 登录界面，由宿主程序导出；界面通过accountService.SingleLogin登录
    /// </summary>
    public interface ILoginUIProvider
    {
        void ShowDialog(IAccountService accountService, object owner);
    }
}
