// Seeds Azurite, the stand-in for Azure blob storage: makes the container and uploads bp.zip
// once, so that a later start finds the same blob and downloads nothing.
// Use: node seed.js CONTAINER ZIPFILE
const { BlobServiceClient } = require('@azure/storage-blob');

const [containerName, zipFile] = process.argv.slice(2);
const container = BlobServiceClient.fromConnectionString('UseDevelopmentStorage=true').getContainerClient(containerName);
const blob = container.getBlockBlobClient('bp.zip');

(async () => {
  await container.createIfNotExists();
  if (!(await blob.exists())) {
    await blob.uploadFile(zipFile);
  }
})().catch((err) => {
  console.error(err.message);
  process.exit(1);
});
