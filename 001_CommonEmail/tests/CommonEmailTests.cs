/*
 * Checks that the static mail settings of CommonEmail are fetched from the settings web service at
 * BaseUrl, using a ServiceStub on a free loopback port. xUnit builds a new instance per test, so
 * each test gets its own stub. The constructor resets the shared static BaseUrl before every test,
 * so the theory's change to it never carries over, and Dispose closes the stub.
 */
using System;
using Stubs;
using Xunit;
using static CommonEmail.CommonEmail;

namespace CommonEmailTests
{
    public class CommonEmailTests : IDisposable
    {
        private const string SettingsPath = "/commonemail/commonemail/";
        private readonly ServiceStub _service = ServiceStub.OnFreePort();

        public CommonEmailTests() => BaseUrl = _service.Address + SettingsPath;

        public void Dispose() => _service.Stop();

        [Fact]
        public void NoReplySettingsAreReadFromTheSettingsService()
        {
            Assert.Equal("noreply@localhost", NoReplyEmail);
            Assert.Equal("local-noreply-password", NoReply);
            Assert.Equal("localhost", NoReplyServer);
            Assert.Equal("2525", NoReplyPort);
            Assert.False(NoReplySSL);
        }

        [Fact]
        public void OrdersSettingsAreReadFromTheSettingsService()
        {
            Assert.Equal("orders@localhost", OrdersEmail);
            Assert.Equal("local-orders-password", Orders);
            Assert.Equal("localhost", OrdersServer);
            Assert.Equal("2587", OrdersPort);
            Assert.True(OrdersSSL);
        }

        [Theory]
        [InlineData(false)]
        [InlineData(true)]
        public void AMissingKeyOrAServiceThatDoesNotAnswerGivesEmptyAndNoSsl(bool serviceAnswers)
        {
            // Every key is looked up under a prefix the service holds nothing for.
            BaseUrl = serviceAnswers ? _service.Address + SettingsPath + "missing-"
                : "http://127.0.0.1:" + ServiceStub.FreePort() + SettingsPath;
            // When the service does not answer, nothing listens on the probed port, so the request
            // cannot connect; in both cases the value is empty text and SSL is false.
            Assert.Equal(string.Empty, OrdersServer);
            Assert.False(OrdersSSL);
        }
    }
}
