# TXT controller stand-in: a stand-in of the device's ftrobopy library, with only the sound calls
# that txtAudioManager makes. incrSoundCmdId logs the sound the device would play to
# ~/ftrobopy.log: sound number, repeat count and the file of the sounds folder with that number.
import os

SOUNDS = '/opt/knobloch/Sounds'
LOG = os.path.expanduser('~/ftrobopy.log')


class ftrobopy:
    def __init__(self, host='localhost', port=65000):
        self.index = 0
        self.repeat = 1

    def setSoundIndex(self, index):
        self.index = index

    def setSoundRepeat(self, count):
        self.repeat = count

    def incrSoundCmdId(self):
        files = sorted(f for f in os.listdir(SOUNDS) if f.startswith('%02d' % self.index))
        with open(LOG, 'a') as log:
            log.write('%d %d %s\n' % (self.index, self.repeat, files[-1] if files else ''))
