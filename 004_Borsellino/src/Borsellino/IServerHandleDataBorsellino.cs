/*
 * Contract that turns request text into response text and accepts a ClasseListenerBorsellino
 * object.
 */
namespace Borsellino
{
    public interface IServerHandleDataBorsellino
    {
        string CreateResponse(string Data);

        void SetServerAndListenObjects(ClasseListenerBorsellino Listener);
    }
}
