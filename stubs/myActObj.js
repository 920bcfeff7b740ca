/* Stand-in for myActObj, the FTP client control (ActiveX) on the exam PC. The real one fetches the
   operation questions' files from the FTP server into the student's folder, opens that folder, and
   sends it back when the paper is handed in. No browser here can run it: this object keeps what it
   is asked in calls and answers as the control does on success. */
var myActObj = {
  calls: [],
  computerName: 'localhost',
  setFtpInfo: function (host, port, uid, pwd) { this.calls.push(['setFtpInfo', host, port, uid, pwd]); return true; },
  getComputerName: function () { return this.computerName; },
  downFtpDir: function (remoteDir, localDir) { this.calls.push(['downFtpDir', remoteDir, localDir]); return true; },
  openDir: function (localDir) { this.calls.push(['openDir', localDir]); return true; },
  upFtpDir: function (localDir, remoteDir) { this.calls.push(['upFtpDir', localDir, remoteDir]); return true; }
};
