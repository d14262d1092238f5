using System.Web;

namespace ConsoleApplication1
{
    // The start: the ASP.NET host hands each request to this handler (see Web.config), which
    // runs Program's entry point in that request.
    public class Handler : IHttpHandler
    {
        public bool IsReusable => true;

        public void ProcessRequest(HttpContext context) => typeof(Handler).Assembly.EntryPoint.Invoke(null, new object[] { new string[0] });
    }
}
