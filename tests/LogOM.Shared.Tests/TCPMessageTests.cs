using System.IO;
using System.Xml.Serialization;
using LogOM.Shared;
using Xunit;

public class TCPMessageTests
{
    // The TCP link carries a TCPMessage as the XmlSerializer's text (TCPClientManager.SendMessage).
    [Fact]
    public void XmlRoundTripKeepsTypeActionAndItems()
    {
        var mex = new TCPMessage { MessageType = MessageTypeEnum.QsoMessage, MessageAction = "Add" };
        mex.Items.Add(new TCPMessageItem("CALL", "K1XYZ"));
        mex.Items.Add(new TCPMessageItem("FREQ", 14.074m));
        var serializer = new XmlSerializer(typeof(TCPMessage));
        var writer = new StringWriter();
        serializer.Serialize(writer, mex);

        var back = (TCPMessage)serializer.Deserialize(new StringReader(writer.ToString()));
        Assert.Equal(MessageTypeEnum.QsoMessage, back.MessageType);
        Assert.Equal("Add", back.MessageAction);
        Assert.Equal("K1XYZ", back.Items.GetByKey("CALL").ValueString);
        Assert.Equal(14.074m, back.Items.GetByKey("FREQ").ValueDecimal);
        Assert.False(back.Items.GetByKey("MISSING").Valid);
    }
}
